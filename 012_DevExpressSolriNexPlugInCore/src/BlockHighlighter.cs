/*
 * Highlights a source range in the editor, either as a short timed animation or as a static
 * selection adornment. The Start overloads turn line numbers or a language element into start and
 * end source points, store them, set up selection bars on a shared, lazily created drawing object,
 * and then call the base StartCore, which builds the adornment through CreateAnimatedAdornment.
 * Select skips the timer and adds a block adornment directly, replacing any earlier one, until
 * DisposeSelectionAdornment removes it. The public properties forward to the shared drawing, so
 * they must be set before Start to affect the animation. Helper methods map lines and columns to
 * pixel positions and find identifier boundaries around a point.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore.Adornments;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using Color = DevExpress.ZenmeRix.Platform.Drawing.Color;

namespace DevExpress.SolriNex.PlugInCore
{
	public class BlockHighlighter : AnimationFrame
	{
		SourcePoint _Start;//start point for block adornment
		SourcePoint _End;//end point for block adornment
    /// <summary>
    /// Holds the bar, outline, fill and selection settings passed to every animated adornment; it
    /// is reached through the BlockHighlighterDrawing property, which creates it on first use.
    /// </summary>
    BlockHighlighterDrawing _BlockHighlighterDrawing;
		public BlockHighlighter(IContainer container)
			: base(container)
		{
		}
		public BlockHighlighter()
		{
		}

		/// <summary>
		/// Reads _Start and _End, which the private Start sets just before StartCore calls this
		/// method.
		/// </summary>
		protected override ITextViewDocumentAdornment CreateAnimatedAdornment()
		{
      return new BlockHighlighterDocAdornment(_Start, _End, _BlockHighlighterDrawing, Color);
		}
		#region Selection bars handling//------------------------------------------------------------
		/// <summary>
		/// A range on a single line gets no bars. Otherwise the start bar covers the identifier to
		/// the right of the start point and the end bar the identifier to the left of the end
		/// point.
		/// </summary>
		void SetSelectionBars(TextView view, SourcePoint startPoint, SourcePoint endPoint)
		{
			if (IsSimpleRect(startPoint, endPoint))
			{
				BlockHighlighterDrawing.SelectionBars.ResetSelectionBars();
				return;
			}
			Rect startRect = GetActiveIdentifierRect(view, startPoint, IdentifierSearchDirection.Right);
			Rect endRect = GetActiveIdentifierRect(view, endPoint, IdentifierSearchDirection.Left);
			BlockHighlighterDrawing.SelectionBars.SetSelectionStartBar(startRect);
			BlockHighlighterDrawing.SelectionBars.SetSelectionEndBar(endRect);
		}
		#endregion
		/// <summary>
		/// Element types listed here are always highlighted over their whole range, even when Start
		/// is asked to highlight only the child nodes.
		/// </summary>
		private bool IsHighLevel(LanguageElement element)
		{
			return element.ElementType == LanguageElementType.NamespaceReference ||
				  element.ElementType == LanguageElementType.Namespace ||
				  element.ElementType == LanguageElementType.UsingAlias ||
				  element.ElementType == LanguageElementType.Inherits ||
				  element.ElementType == LanguageElementType.DelegateDeclaration ||
				  element.ElementType == LanguageElementType.Parameter ||
				  element.ElementType == LanguageElementType.EnumDeclaration ||
				  element.ElementType == (LanguageElementType)194 ||
				  element.ElementType == (LanguageElementType)195 ||
				  element.ElementType == (LanguageElementType)190 ||
				  element.ElementType == (LanguageElementType)191 ||
				  element.ElementType == (LanguageElementType)192 ||
				  element.ElementType == (LanguageElementType)193 ||
				  element.ElementType == LanguageElementType.Root;
		}
		public void Select(TextView view, LanguageElement element, Color color, double fillOpacity, double borderOpacity)
		{
			if (element == null)
				return;
			Select(view, element.Range, color, fillOpacity, borderOpacity);
		}
		/// <summary>
		/// Because this sets _Adornment directly, IsActive becomes true, so a later Start returns
		/// early in StartCore while this selection is shown.
		/// </summary>
		public void Select(TextView view, SourceRange range, Color color, double fillOpacity, double borderOpacity)
		{
			if(view == null)
				return;
			DisposeSelectionAdornment();
			_TextView = view;
			SourcePoint startPoint = range.Start;
			SourcePoint endPoint = range.End;
			// Each call uses a new drawing with the given opacities and copies only IsSelection
			// from the shared drawing. The shared bar, outline and fill settings are not copied.
			BlockHighlighterDrawing drawing = new BlockHighlighterDrawing(fillOpacity, borderOpacity);
      drawing.IsSelection = IsSelection;
			BlockHighlighterDocAdornment newCoarseSelectionDocAdornment = new BlockHighlighterDocAdornment(startPoint, endPoint, drawing, color);
			_Adornment = newCoarseSelectionDocAdornment.CreateTextViewAdornment(view);
			view.AddAdornment("CR_Editor", _Adornment);
		}
		public void DisposeSelectionAdornment()
		{
			if(_TextView == null || _Adornment == null)
				return;
			_TextView.RemoveAdornment(_Adornment);
			_TextView = null;
			_Adornment = null;
		}
		public void Start(TextView view, int startLine)
		{
			Start(view, startLine, startLine);
		}
    /// <summary>
    /// -1 for either line is rejected. MakeRange clamps the rest to the document and spans from the
    /// first non-blank column of the start line to just past the end of the end line.
    /// </summary>
    public override void Start(TextView view, int startLine, int endLine)
    {
      if (view == null || startLine == -1 || endLine == -1)
        return;
      SourceRange details = MakeRange(view, startLine, endLine);
      Start(view, details.Start, details.End);
    }
    /// <summary>
    /// With highlightNodes set, the range runs from the first child's start to the last child's
    /// end. This drops any part of the element outside its children, unless the element has no
    /// children or is a high-level type.
    /// </summary>
    public void Start(TextView view, LanguageElement element, bool highlightNodes)
    {
      if (view == null || element == null)
        return;
      if (!highlightNodes || element.NodeCount == 0 || IsHighLevel(element))
      {
        Start(view, element.Range.Start, element.Range.End);
        return;
      }
      Start(view, element.FirstChild.Range.Start, element.LastChild.Range.End);
    }
		/// <summary>
		/// The points are stored and the bars set before StartCore, because the adornment is
		/// created inside StartCore from this state.
		/// </summary>
		void Start(TextView textView, SourcePoint startPoint, SourcePoint endPoint)
    {
			_Start = startPoint;
			_End = endPoint;
			SetSelectionBars(textView, startPoint, endPoint);
			StartCore(textView);
    }
		/// <summary>
		/// Combines the given X with the pixel Y of column 1 on the start line.
		/// </summary>
		Point GetStartPoint(TextView view, int leftX, int startLine)
		{
			System.Drawing.Point startPoint = view.GetPoint(new SourcePoint(startLine, 1));
			return new Point(leftX, startPoint.Y);
		}
		/// <summary>
		/// Returns the smallest positive pixel X of a first non-blank character across the range.
		/// Lines that are empty return -1 from GetLineOffset and are skipped.
		/// </summary>
		int GetLeftX(SourceRange range, TextView view)
		{
			if (view == null || range == SourceRange.Empty)
				return -1;
			int leftX = GetLineOffset(view, range.Start.Line);
			for (int i = range.Start.Line + 1; i <= range.End.Line; i++)
			{
				int currentOffset = GetLineOffset(view, i);
				if (currentOffset > 0 && currentOffset < leftX)
					leftX = currentOffset;
			}
			return leftX;
		}
		/// <summary>
		/// Columns are 1-based, so the leading whitespace count + 1 is the first non-blank column;
		/// e.g. "    int x;" gives 4 + 1 = 5. Null or empty lines give -1.
		/// </summary>
		int GetLineOffset(TextView view, int line)
		{
			if (view == null)
				return -1;
			string text = view.TextDocument.GetLine(line);
			if (string.IsNullOrEmpty(text))
				return -1;
			int nonWhiteSpaceIndex = DevExpress.SolriNex.Core.SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(text) + 1;
			return view.GetPoint(line, nonWhiteSpaceIndex).X;
		}
		/// <summary>
		/// Finds the pixel X just past the last character of the longest line in the range, because
		/// length + 1 is the column after the text.
		/// </summary>
		int GetRightOffset(SourceRange range, TextView view)
		{
			if (view == null)
				return -1;
			int longestLineIndex = view.GetLongestLine(range, true);
			int lineLength = view.TextDocument.GetLineLength(longestLineIndex) + 1;
			return view.GetPoint(longestLineIndex, lineLength).X;
		}
		Point GetRightPoint(TextView view, SourceRange blockRange, int endLine)
		{
			//we need only y coordinate
			System.Drawing.Point rightPoint = view.GetPoint(endLine, 1);
			int rightOffset = GetRightOffset(blockRange, view);
			return new Point(rightOffset, rightPoint.Y);
		}
		SourceRange MakeRange(TextView view, int startLine, int endLine)
		{
			if (view == null || endLine < 1 || startLine > view.Lines.Count)
				return SourceRange.Empty;
			if (startLine < 1)
				startLine = 1;
			if (endLine > view.Lines.Count)
				endLine = view.Lines.Count;
			string startLineText = view.TextDocument.GetLine(startLine);
			string endLineText = view.TextDocument.GetLine(endLine);
			int startOffset = DevExpress.SolriNex.Core.SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(startLineText) + 1;
			int endOffset = endLineText.Length + 1;
			if (endOffset < 1)
				endOffset = 1;
			return new SourceRange(startLine, startOffset, endLine, endOffset);
		}
		/// <summary>
		/// Returns a 1-based column, not pixels. validOffset is false for null, empty or
		/// whitespace-only lines.
		/// </summary>
		int GetLineOffset(TextView view, int line, out bool validOffset)
		{
			validOffset = false;
			if (view == null)
				return -1;
			string text = view.TextDocument.GetLine(line);
			if (text == null || text.Length <= 0 || text.Trim() == string.Empty)
				validOffset = false;
			else
				validOffset = true;
			int nonWhiteSpaceCount = DevExpress.SolriNex.Core.SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(text);
			return nonWhiteSpaceCount + 1;
		}
		bool IsSimpleRect(SourcePoint startPoint, SourcePoint endPoint)
		{
			return startPoint.Line == endPoint.Line;
		}
		/// <summary>
		/// Uses EnvDTE edit points to find the word boundaries to the left and right of the point,
		/// then keeps only one side depending on the direction. Right pins the start at the point
		/// and Left pins the end there.
		/// </summary>
		SourceRange GetActiveIdentifierRange(TextView view, SourcePoint point, IdentifierSearchDirection searchDirection)
		{
			if (view == null || point == SourcePoint.Empty)
				return SourceRange.Empty;
			try
			{
				EnvDTE.EditPoint startEditPoint = view.TextDocument.CreateEditPoint(point);
				EnvDTE.EditPoint wordLeftEditPoint = view.TextDocument.CreateEditPoint(point);
				EnvDTE.EditPoint wordRightEditPoint = view.TextDocument.CreateEditPoint(point);
				wordLeftEditPoint.WordLeft(1);
				wordRightEditPoint.WordRight(1);
				string leftString = view.TextDocument.GetText(wordLeftEditPoint.Line, wordLeftEditPoint.LineCharOffset, startEditPoint.Line, startEditPoint.LineCharOffset);
				string rightString = view.TextDocument.GetText(startEditPoint.Line, startEditPoint.LineCharOffset, wordRightEditPoint.Line, wordRightEditPoint.LineCharOffset);
				SourcePoint startPoint = new SourcePoint(wordLeftEditPoint.Line, wordLeftEditPoint.LineCharOffset);
				SourcePoint endPoint = new SourcePoint(wordRightEditPoint.Line, wordRightEditPoint.LineCharOffset);
				// The start also stays at the point when the left word boundary is on another line
				// or the text just before the point ends in whitespace.
				if (searchDirection == IdentifierSearchDirection.Right ||
					startPoint.Line != startEditPoint.Line ||
					EndsWithWhiteSpace(leftString))
					startPoint = new SourcePoint(startEditPoint.Line, startEditPoint.LineCharOffset);
				// Mirrors the start rule: the end stays at the point when the right boundary is on
				// another line or the text after the point begins with whitespace.
				if (searchDirection == IdentifierSearchDirection.Left ||
					endPoint.Line != startEditPoint.Line ||
					StartsWithWhiteSpace(rightString))
					endPoint = new SourcePoint(startEditPoint.Line, startEditPoint.LineCharOffset);
				// An inverted range collapses to an empty range at the point itself. Any exception
				// from the edit-point calls yields SourceRange.Empty.
				if (startPoint <= endPoint)
					return new SourceRange(startPoint.Line, startPoint.Offset, endPoint.Line, endPoint.Offset);
				else
					return new SourceRange(startEditPoint.Line, startEditPoint.LineCharOffset, startEditPoint.Line, startEditPoint.LineCharOffset);
			}
			catch
			{
				return SourceRange.Empty;
			}
		}

		/// <summary>
		/// A fixed seven frames, independent of Duration; at the 210 ms interval this runs for
		/// about 1.5 seconds.
		/// </summary>
		protected override int FramesCount{get {return 7;}}

    /// <summary>
    /// Empty text counts as whitespace, so a word boundary at the point itself keeps that side
    /// pinned to the point.
    /// </summary>
    bool StartsWithWhiteSpace(string text)
    {
      if (text.Length == 0)
        return true;
      if (text.StartsWith(" ") || text.StartsWith("\t") || DevExpress.SolriNex.Core.SolriNex.StrUtil.StartsWithLineTerminator(text))
        return true;
      return false;
    }

    bool EndsWithWhiteSpace(string text)
    {
      if (text.Length == 0)
        return true;
      if (text.EndsWith(" ") || text.EndsWith("\t") || DevExpress.SolriNex.Core.SolriNex.StrUtil.EndsWithLineTerminator(text))
        return true;
      return false;
    }

		/// <summary>
		/// Rect.Empty is returned both for bad input and when no identifier range is found, which
		/// lets SetSelectionBars pass the result through unchanged.
		/// </summary>
		Rect GetActiveIdentifierRect(TextView view, SourcePoint point, IdentifierSearchDirection searchDirection)
		{
			if (view == null || point == SourcePoint.Empty)
				return Rect.Empty;
			SourceRange activeIdentifierRange = GetActiveIdentifierRange(view, point, searchDirection);
			if (activeIdentifierRange == SourceRange.Empty)
				return Rect.Empty;
			else
				return view.GetRectangleFromSourceRange(activeIdentifierRange);
		}

		[DefaultValue(SelectionBarStyle.Thick),
     Description("Determines the thickness of the selection bars. Thick bars are two pixels wide. Thin bars are one pixel wide.")]
		public SelectionBarStyle SelectionBarStyle
		{
			get { return BlockHighlighterDrawing.SelectionBars.SelectionBarStyle; }
			set { BlockHighlighterDrawing.SelectionBars.SetSelectionBarThickness(value); }
		}

    BlockHighlighterDrawing BlockHighlighterDrawing
    {
      get
      {
        if (_BlockHighlighterDrawing == null)
          _BlockHighlighterDrawing = new BlockHighlighterDrawing();
        return _BlockHighlighterDrawing;
      }
    }

		/// <summary>
		/// A slow 210 ms tick suits the fixed seven-frame animation.
		/// </summary>
		protected internal override int Interval{get {return 210;}}

    [DefaultValue(true),
     Description("If true, the source range will have selection bars drawn at the upper left and bottom right corners of the selection.")]
    public bool DrawSelectionBars
    {
			get { return BlockHighlighterDrawing.DrawSelectionBars; }
			set { BlockHighlighterDrawing.DrawSelectionBars = value; }
    }
    [DefaultValue(true),
     Description("If true, the highlighted source range will also be outlined in a color that is 30% the transparency of LineColor.")]
    public bool OutlineRange
    {
			get { return BlockHighlighterDrawing.OutlineRange; }
			set { BlockHighlighterDrawing.OutlineRange = value; }
    }
    [DefaultValue(true),
     Description("If true, the highlighted source range will also be \"filled\" with a 15% transparent overlay in LineColor.")]
    public bool FillRange
    {
			get { return BlockHighlighterDrawing.FillRange; }
			set { BlockHighlighterDrawing.FillRange = value; }
    }
    [DefaultValue(false),
     Description("If true, the highlighted source range will be painted as editor selection.")]
    public bool IsSelection
    {
			get { return BlockHighlighterDrawing.IsSelection; }
			set { BlockHighlighterDrawing.IsSelection = value; }
    }
	}
}
