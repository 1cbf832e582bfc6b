/*
 * Gathers what a refactoring preview shows for the selected sub-menu item: screen rectangles, an
 * optional hint legend surface, and a hint caption and text. Construction already runs
 * ClearValues, so the hint strings start empty, and a later ClearValues drops the rectangle list
 * and the legend while keeping the selected item.
 */
using System;
using System.Collections;
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;

namespace DevExpress.Refactor.Core
{
	public class PrepareRefactoringPreviewEventArgs : RefactoringPreviewEventArgs
	{
		/// <summary>
		/// Stays null until the first non-empty rectangle is added; every reader treats null as no
		/// rectangles.
		/// </summary>
		private ArrayList _PreviewRectangles;
		private SubMenuItem _SelectedSubMenuItem;
		private string _HintCaption, _HintText;
		private HintSurface _HintLegend;
		internal PrepareRefactoringPreviewEventArgs(Rectangle menuRect, SubMenuItem selectedSubMenuItem)
			: base(menuRect)
		{
			_SelectedSubMenuItem = selectedSubMenuItem;
		}

		internal override void ClearValues()
		{
			if (_PreviewRectangles != null)
			{
				_PreviewRectangles.Clear();
				_PreviewRectangles = null;
			}
			if (_HintLegend != null)
			{
				_HintLegend = null;
			}
			_HintCaption = string.Empty;
			_HintText = string.Empty;
			base.ClearValues();
		}

		#region Public Methods
		public void AddPreviewRectangle(Rectangle rect)
		{
			// Empty rectangles are dropped, so they never create the list or add to the count.
			if (rect.IsEmpty)
				return;
			if (_PreviewRectangles == null)
				_PreviewRectangles = new ArrayList();
			_PreviewRectangles.Add(rect);
		}

    public void RemovePreviewRectangle(Rectangle rect)
    {
	    if (_PreviewRectangles == null)
		    return;
	    Rectangle[] rectangles = PreviewRectangles;
	    // Walks a snapshot from the end so RemoveAt never shifts an index still to be visited;
	    // every equal rectangle goes, e.g. copies at 0 and 2 are both removed.
	    for (int index = rectangles.Length - 1; index >= 0; index--)
	    {
		    if (rectangles[index].Equals(rect))
			     _PreviewRectangles.RemoveAt(index);
	    }
    }
		#endregion
		#region Public Properties
		public Rectangle[] PreviewRectangles
		{
			get
			{
				if (_PreviewRectangles == null)
					return new Rectangle[] { };
				// Returns a new copy each time, so editing the array leaves the stored list
				// unchanged.
				Rectangle[] previewRectangles = new Rectangle[_PreviewRectangles.Count];
				_PreviewRectangles.CopyTo(previewRectangles);
				return previewRectangles;
			}
		}

		public int PreviewRectanglesCount
		{
			get
			{
				if (_PreviewRectangles == null)
					return 0;
				return _PreviewRectangles.Count;
			}
		}

		public bool HasHintLegend
		{
			get { return !(_HintLegend == null); }
		}

		public HintSurface HintLegend
		{
			get { return _HintLegend; }
			set { _HintLegend = value; }
		}

		public string HintCaption
		{
			get { return _HintCaption; }
			set
			{
				if (value == null)
					value = string.Empty;
				_HintCaption = value;
			}
		}

		public string HintText
		{
			get { return _HintText; }
			set
			{
				if (value == null)
					value = string.Empty;
				_HintText = value;
			}
		}

		public SubMenuItem SelectedSubMenuItem
		{
			get { return _SelectedSubMenuItem; }
		}

		// Obsolete
		[Obsolete("Use NewElementBuilder method instead.")]
		public ElementBuilder Builder
		{
			get { return NewElementBuilder(); }
		}
		#endregion
	}
}
