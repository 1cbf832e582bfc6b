/*
 * Collects drawing instructions for a content preview: adornment items such as strikethroughs,
 * insert symbols, highlighters, underlines and arrows go into PreviewItems, and code preview
 * windows go into PreviewWindows. Both lists are created on first use and are visible only inside
 * the assembly. The change helpers turn a file change into a strikethrough over the replaced range
 * and, when it carries new text, a code window and an insert symbol at the range start. The
 * optional SmartTagContext works as in the other content arguments, with null meaning the global
 * context.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;
using DevExpress.Refactor.Core;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class PrepareContentPreviewEventArgs : PrepareRefactoringPreviewEventArgs
	{
		/// <summary>
		/// Null until the first add through PreviewItems; ClearValues in the base classes leaves
		/// this list and _Windows untouched.
		/// </summary>
		private List<PreviewItem> _PreviewItems;
		private List<ICodePreviewWindow> _Windows;

		#region Ctor
		internal PrepareContentPreviewEventArgs(Rectangle menuRect, SubMenuItem selectedSubMenuItem)
			: this(menuRect, selectedSubMenuItem, null)
		{
		}

		internal PrepareContentPreviewEventArgs(Rectangle menuRect, SubMenuItem selectedSubMenuItem, SmartTagContext context)
			: base(menuRect, selectedSubMenuItem)
		{
			_Context = context;
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Trims spaces, commas, carriage returns and line feeds from both ends of the change text,
		/// e.g. " , int x," becomes "int x", while tabs stay; a null change yields an empty range
		/// and empty text.
		/// </summary>
		private SourceRange GetPreviewRange(FileChange change, out string expansion)
		{
			expansion = string.Empty;
			if (change == null)
				return SourceRange.Empty;
			expansion = change.Text;
			expansion = expansion.TrimStart(new char[] { ' ', ',', '\r', '\n' });
			expansion = expansion.TrimEnd(new char[] { ' ', ',', '\r', '\n' });
			return change.Range;
		}

		private SourceRangeCollection GetPreviewRanges(FileChangeCollection changes, 
			out StringCollection expansions)
		{
			// Null input or no changes gives null for both outputs; otherwise changes with an
			// empty range are skipped in both collections, so index i of the ranges always matches
			// index i of the texts.
			expansions = null;
			if (changes == null || changes.Count == 0)
				return null;
			expansions = new StringCollection();
			SourceRangeCollection result = new SourceRangeCollection(null);
			for (int i = 0; i < changes.Count; i++)
			{
				string newExpansion;
				SourceRange range = GetPreviewRange(changes[i], out newExpansion);
				if (!range.IsEmpty)
				{
					result.Add(range);
					expansions.Add(newExpansion);
				}
			}
			return result;
		}
		#endregion
		#region Public Methods

		#region Windows
		public void AddPreviewWindow(ICodePreviewWindow window)
		{
			// Only stores the window; unlike AddCodePreview it does not add code or show it.
			PreviewWindows.Add(window);
		}
		#endregion

		#region Code Preview
		public void AddCodePreview(SourcePoint location, string code)
		{
			AddCodePreview(location, code, false);
		}

		public void AddCodePreview(SourcePoint location, string code, bool moveByHalfLineUp)
		{
			// Uses the active text view rather than the context's view; when the returned instance
			// is not an ICodePreviewWindow the as-cast gives null and nothing is shown or stored.
			TextView txv = SolriNex.TextViews.Active;
			ICodePreviewWindow codePreview = SolriNex.Content.GetCodePreviewWindowInstance(txv, location, moveByHalfLineUp, false) as ICodePreviewWindow;
			if (codePreview != null)
			{
				codePreview.AddCode(code);
				// The window is shown at once and also kept in PreviewWindows.
				codePreview.ShowPreview();
				PreviewWindows.Add(codePreview);
			}
		}
		#endregion

		#region Strikethrough
    public void AddPreviewRange(SourceRange range)
    {
      // Adds two items in order: an insert symbol at the range start, then a strikethrough over
      // the whole range.
      AddInsertSymbol(range.Start);
      AddStrikethrough(range);
    }
		
		public void AddStrikethrough(SourceRange range)
		{
			PreviewItems.Add(new StrikethroughPreviewItem(range));
		}
		
		public void AddStrikethrough(SourceRange range, Color color)
		{
			PreviewItems.Add(new StrikethroughPreviewItem(range, color));
		}
		#endregion

		#region InsertSymbol
		public void AddInsertSymbol(SourcePoint point)
		{
			PreviewItems.Add(new InsertSymbolPreviewItem(point));
		}
		
		public void AddInsertSymbol(SourcePoint point, Color color)
		{
			PreviewItems.Add(new InsertSymbolPreviewItem(point, color));
		}
		#endregion

		#region Highlighter
		public void AddBrushStrokeHighlighter(SourceRange range)
		{
			PreviewItems.Add(new BrushStrokeHighlighterPreviewItem(range));
		}
		
		public void AddBrushStrokeHighlighter(SourceRange range, Color color)
		{
			PreviewItems.Add(new BrushStrokeHighlighterPreviewItem(range, color));
		}
		#endregion

		#region Underline
		public void AddUnderline(SourceRange range)
		{
			PreviewItems.Add(new UnderlinePreviewItem(range));
		}
		
		public void AddUnderline(SourceRange range, Color color)
		{
			PreviewItems.Add(new UnderlinePreviewItem(range, color));
		}
		#endregion
		#region Arrows

		#region Arrow90
		public void AddArrow90(SourcePoint point)
		{
			PreviewItems.Add(new Arrow90PreviewItem(point));
		}

		public void AddArrow90(SourcePoint point, Color color)
		{
			PreviewItems.Add(new Arrow90PreviewItem(point, color));
		}

		public void AddArrow90(SourcePoint point, Color color, Color outlineColor)
		{
			PreviewItems.Add(new Arrow90PreviewItem(point, color, outlineColor));
		}
		#endregion
		#region Arrow180
		public void AddArrow180(SourcePoint point)
		{
			PreviewItems.Add(new Arrow180PreviewItem(point));
		}
		
		public void AddArrow180(SourcePoint point, Color color)
		{
			PreviewItems.Add(new Arrow180PreviewItem(point, color));
		}
		
		public void AddArrow180(SourcePoint point, Color color, Color outlineColor)
		{
			PreviewItems.Add(new Arrow180PreviewItem(point, color, outlineColor));
		}
		#endregion

		#region CodeArrow
		public void AddCurvedCodeArrow(SourceRange range, CurvedCodeArrowDirection direction)
		{
			PreviewItems.Add(new CurvedCodeArrowPreviewItem(range, direction, false));
		}
		
		public void AddCurvedCodeArrow(SourceRange range, CurvedCodeArrowDirection direction, bool mirror)
		{
			PreviewItems.Add(new CurvedCodeArrowPreviewItem(range, direction, mirror));
		}

		public void AddCurvedCodeArrow(SourceRange range, CurvedCodeArrowDirection direction, bool mirror, Color color)
		{
			PreviewItems.Add(new CurvedCodeArrowPreviewItem(range, direction, mirror, color));
		}
		
		public void AddCurvedCodeArrow(SourceRange range, CurvedCodeArrowDirection direction, bool mirror, Color color, Color outlineColor)
		{
			PreviewItems.Add(new CurvedCodeArrowPreviewItem(range, direction, mirror, color, outlineColor));
		}
		#endregion

		#region ReverseArrows
		public void AddReverseArrows(SourcePoint point)
		{
			PreviewItems.Add(new ReverseArrowsPreviewItem(point));
		}
		
		public void AddReverseArrows(SourcePoint point, Color color)
		{
			PreviewItems.Add(new ReverseArrowsPreviewItem(point, color));
		}
		
		public void AddReverseArrows(SourcePoint point, Color color, Color outlineColor)
		{
			PreviewItems.Add(new ReverseArrowsPreviewItem(point, color, outlineColor));
		}
		#endregion
		#endregion
		#region Range and changes
		public void AddPreviewForChange(SourceRange range, string newExpansion)
		{
			// An empty range adds nothing, even when text is given.
			if (range.IsEmpty)
				return;
			// Null or empty text means a pure removal, so only the strikethrough is added;
			// otherwise the code window and insert symbol are placed at the logical start.
			if (!string.IsNullOrEmpty(newExpansion))
			{
				SourcePoint codePoint = range.LogicalRange.Start;
				AddCodePreview(codePoint, newExpansion);
				AddInsertSymbol(codePoint);
			}
			// Struck through in logical coordinates, the same range whose start the code window
			// was placed at.
			AddStrikethrough(range.LogicalRange);
		}

    [Obsolete("Use AddPreviewForChange instead."), EditorBrowsableAttribute(EditorBrowsableState.Never)]
    public void AddPreviewForChagne(FileChange change)
    {
	    AddPreviewForChange(change);
    }

    
    public void AddPreviewForChange(FileChange change)
    {
      if (change == null)
        return;
      string newExpansion;
      // The text is trimmed first, so a change whose text is only spaces, commas or line breaks
      // shows as a strikethrough alone.
      SourceRange range = GetPreviewRange(change, out newExpansion);
      AddPreviewForChange(range, newExpansion);
    }

    [EditorBrowsableAttribute(EditorBrowsableState.Never), Obsolete("Use AddPreviewForChanges instead.")]
    public void AddPreviewForChagnes(FileChangeCollection changes)
    {
	    AddPreviewForChanges(changes);
    }

    public void AddPreviewForChanges(FileChangeCollection changes)
    {
	    if (changes == null || changes.Count == 0)
		    return;
	    StringCollection newExpansions;
	    SourceRangeCollection result = GetPreviewRanges(changes, out newExpansions);
	    // Returns when no change had a non-empty range.
	    if ((result == null) || result.Count == 0 || (newExpansions == null) || newExpansions.Count == 0)
		    return;
	    // Both collections have the same count by construction; Math.Min only bounds the loop.
	    // Each range is taken as its logical range here and again inside AddPreviewForChange.
	    for (int index = 0, count = Math.Min(result.Count, newExpansions.Count); index < count; ++index)
	    {
		    string newExpansion = newExpansions[index];
		    SourceRange range   = result[index].LogicalRange;
		    AddPreviewForChange(range, newExpansion);
	    }
	
    }
		#endregion
		#endregion
		#region Internal Properties
		internal List<PreviewItem> PreviewItems
		{
			get
			{
				// Created on the first add, so an instance with no items keeps it null.
				if (_PreviewItems == null)
					_PreviewItems = new List<PreviewItem>();
				return _PreviewItems;
			}
		}

		internal List<ICodePreviewWindow> PreviewWindows
		{
			get
			{
				if (_Windows == null)
					_Windows = new List<ICodePreviewWindow>();
				return _Windows;
			}
		}
		#endregion
  }
}
