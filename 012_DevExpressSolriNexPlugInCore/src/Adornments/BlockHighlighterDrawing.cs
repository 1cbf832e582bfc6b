/*
 * Describes how a block highlight is drawn: whether the range is filled and outlined, the fill and
 * border opacities, and optional bars at the block's start and end. SelectionBars holds two
 * SelectionBar sizes, a thickness and an on/off flag. BlockHighlighterDrawing wraps one
 * SelectionBars, creating it lazily when it is accessed through its property, but its read-only
 * members answer with defaults when none exists.
 */
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
	public class SelectionBars {
		private SelectionBar _StartSelectionBar;
		private SelectionBar _EndSelectionBar;
		private bool _DrawSelectionBars = false;
		private int _SelectionBarThickness = 2;

		public SelectionBars() {
		}

		public SelectionBars(Rect startRect, Rect endRect) {
			_StartSelectionBar = new SelectionBar(startRect);
			_EndSelectionBar = new SelectionBar(endRect);
		}

		/// <summary>
		/// Only Thick gives 2; any other style, Thin included, gives 1.
		/// </summary>
		public void SetSelectionBarThickness(SelectionBarStyle selectionBarStyle) {
			if(selectionBarStyle == SelectionBarStyle.Thick)
				_SelectionBarThickness = 2;
			else
				_SelectionBarThickness = 1;
		}

		public SelectionBarStyle SelectionBarStyle {
			get {
				if(_SelectionBarThickness > 1)
					return SelectionBarStyle.Thick;
				else
					return SelectionBarStyle.Thin;
			}
		}

		public bool DrawSelectionBars {
			get { return _DrawSelectionBars;}
			set { _DrawSelectionBars = value;}
		}

		public void SetSelectionStartBar(Rect startRect) {
			_StartSelectionBar = new SelectionBar(startRect);
		}

		public void SetSelectionEndBar(Rect endRect) {
			_EndSelectionBar = new SelectionBar(endRect);
		}

		public void ResetSelectionBars() {
			_StartSelectionBar = null;
			_EndSelectionBar = null;
		}
		
		public SelectionBar StartSelectionBar {
			get { return _StartSelectionBar; }
		}

		public SelectionBar EndSelectionBar {
			get { return _EndSelectionBar; }
		}

		public bool IsSimpleBars {
			// True when either bar is missing, as after the parameterless constructor or
			// ResetSelectionBars; it is false only once both bars are set.
			get { return (_StartSelectionBar == null || _EndSelectionBar == null);}
		}

		public int SelectionBarThickness {
			get { return _SelectionBarThickness; }
		}
	}

	public class SelectionBar {
		double _Width = 6;
		double _Height = 6;

		public SelectionBar(double width, double height) {
			_Width = width;
			_Height = height;
		}

		/// <summary>
		/// Only the rectangle's size is kept; its position is discarded.
		/// </summary>
		public SelectionBar(Rect rect)
			: this(rect.Width, rect.Height) {
		}

		public double Width {
			get { return _Width; }
		}

		public double Height {
			get { return _Height; }
		}
	}

	public class BlockHighlighterDrawing {
		private SelectionBars _SelectionBars;
		private bool _FillRange = true;
		private bool _OutlineRange = true;

		public BlockHighlighterDrawing() {
		}

		/// <summary>
		/// The parameterless constructor leaves both opacities at 0.0, while this one sets them
		/// directly.
		/// </summary>
		public BlockHighlighterDrawing(double colorOpacity, double borderOpacity) {
			ColorOpacity = colorOpacity;
			BorderOpacity = borderOpacity;
		}

		/// <summary>
		/// A drawing built with selection bars gets fixed fill and border opacities of 0.04.
		/// </summary>
		public BlockHighlighterDrawing(SelectionBars selectionBars) : this(0.04, 0.04) {
			_SelectionBars = selectionBars;
		}

		public bool FillRange {
			get { return _FillRange; }
			set { _FillRange = value; }
		}

		public bool OutlineRange {
			get { return _OutlineRange; }
			set { _OutlineRange = value; }
		}

		public SelectionBars SelectionBars {
			get {
				// Created on first read so callers can write through this property without a null
				// check. The members below instead test the field and return defaults without
				// creating it.
				if(_SelectionBars == null)
					_SelectionBars = new SelectionBars();
				return _SelectionBars;
			}
			set { _SelectionBars = value; }
		}

		public bool DrawSelectionBars {
			get { return (_SelectionBars != null) && (_SelectionBars.DrawSelectionBars); }
			// Setting goes through the property, so it creates an empty SelectionBars if none
			// exists, whereas reading returns false in that case.
			set { SelectionBars.DrawSelectionBars = value; }
		}

		public bool IsSimpleBars {
			get { return (_SelectionBars != null) && (_SelectionBars.IsSimpleBars); }
		}

		public SelectionBar StartSelectionBar {
			get { return (_SelectionBars != null) ? _SelectionBars.StartSelectionBar : null; }
		}

		public SelectionBar EndSelectionBar {
			get { return (_SelectionBars != null) ? _SelectionBars.EndSelectionBar : null; }
		}

		public int SelectionBarThickness {
			// 2 matches the default thickness of a new SelectionBars.
			get { return (_SelectionBars != null) ? _SelectionBars.SelectionBarThickness : 2; }
		}

		public bool IsSelection { get; set; }

		public double ColorOpacity { get; set; }

		public double BorderOpacity { get; set; }
	}
}
