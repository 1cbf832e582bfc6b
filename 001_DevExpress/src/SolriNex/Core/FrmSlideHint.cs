/*
 * Renders a hint popup that slides open, optionally topped by a tab-shaped title drawn above a
 * bordered content panel. OnBeforeShow must run first: it caches the content size from
 * GetContentSize and the measured title text size, and works out where content starts. GetSize,
 * both DrawContent methods and the slide rectangle methods all read those cached values. Fonts,
 * pens and brushes are created once from SolriNex.Hints.Settings in the constructor and released
 * by DisposeObjects when the window is disposed. The slide-down and slide-up rectangle sequences
 * are mirror images, so opening and closing trace the same shapes in opposite orders.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Title and ShowTitle must be set before the window is shown, since OnBeforeShow reads both to
	/// measure and lay out the tab.
	/// </summary>
	class FrmSlideHint : SlideWindow 
	{
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Vertical padding above and below the title text; GetTitleSize adds both to the text
		/// height to get the tab height.
		/// </summary>
		private const int INT_TitleTopMargin = 5;
		private const int INT_TitleBottomMargin = 2;

		/// <summary>
		/// Pixels trimmed from the measured title text size in GetTitleTextSize, which tightens the
		/// tab around the glyphs.
		/// </summary>
		private const int INT_TitleHeightSubtract = 3;
		private const int INT_TitleWidthSubtract = 2;

		private bool _ShowTitle;
		private string _Title;
		private int _ContentWidth;
		private int _ContentHeight;
		/// <summary>
		/// Where content sits inside the window: at y 0 without a title, or one pixel below the
		/// title tab with one; set in OnBeforeShow.
		/// </summary>
		private Rectangle _ContentBounds;
		/// <summary>
		/// Measured title size cached by OnBeforeShow, so layout and painting reuse it instead of
		/// measuring again.
		/// </summary>
		private Size _TitleTextSize;

		private Font _TitleFont;
		private Brush _TitleBackgroundBrush;
		private Brush _TitleBrush;
		private Pen _TitleOutlinePen;
		private Pen _TitleHighlightPen;
		private Pen _TitleDiagonalHighlightPen;
		private Pen _FormOutlinePen;
		private Pen _FormInsideLowerRightShadowPen;
		private Pen _FormTopLinePen;
		private Brush _DataBackgroundBrush;
		private Pen _LegendHorizontalShadowPen;
		private Pen _LegendHorizontalHighlightPen;

		public FrmSlideHint()
		{
			_Title = string.Empty;
			// Must run before InitializeComponent so the pens and brushes exist before any paint.
			// If SolriNex.Hints is null they all stay null.
			CreateObjects();
            InitializeComponent();
        }

		private void InitializeComponent()
		{
            this.SuspendLayout();
			// 
			// SlideHint
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(184, 131);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "SlideHint";
			this.ShowInTaskbar = false;
			this.Text = "SlideHint";
            this.ResumeLayout(false);

        }

		protected override void Dispose( bool disposing )
		{
			if ( disposing ) 
			{
				if (components != null) 
					components.Dispose();
				// Frees the font, pens and brushes; each field is nulled after disposal, so a
				// second call does nothing more.
				DisposeObjects();
			}
			base.Dispose(disposing);
		}

		private void CreateObjects()
		{
			if (SolriNex.Hints == null) return;
			this._TitleFont = new Font(SolriNex.Hints.Settings.TitleFontName, SolriNex.Hints.Settings.TitleFontSize, SolriNex.Hints.Settings.TitleFontStyle);
			this._TitleBackgroundBrush = new SolidBrush(SolriNex.Hints.Settings.TitleBackgroundColor);
			this._TitleBrush = new SolidBrush(SolriNex.Hints.Settings.TitleColor);
			this._TitleOutlinePen = new Pen(SolriNex.Hints.Settings.TitleOutlineColor);
			this._TitleHighlightPen = new Pen(SolriNex.Hints.Settings.TitleHighlightColor);
			this._TitleDiagonalHighlightPen = new Pen(SolriNex.Hints.Settings.TitleDiagonalHighlightColor);
			this._FormOutlinePen = new Pen(SolriNex.Hints.Settings.FormOutlineColor);
			this._FormInsideLowerRightShadowPen = new Pen(SolriNex.Hints.Settings.FormInsideLowerRightShadowColor);
			this._FormTopLinePen = new Pen(SolriNex.Hints.Settings.FormTopLineColor);
			this._DataBackgroundBrush = new SolidBrush(SolriNex.Hints.Settings.DataBackgroundColor);
			this._LegendHorizontalShadowPen = new Pen(SolriNex.Hints.Settings.LegendHorizontalShadowColor);
			this._LegendHorizontalHighlightPen = new Pen(SolriNex.Hints.Settings.LegendHorizontalHighlightColor);
		}

		private void DisposeObjects()
		{
			if (this._TitleFont != null)
			{
				this._TitleFont.Dispose();
				this._TitleFont = null;
			}
			if (this._TitleBackgroundBrush != null)
			{
				this._TitleBackgroundBrush.Dispose();
				this._TitleBackgroundBrush = null;
			}
			if (this._TitleBrush != null)
			{
				this._TitleBrush.Dispose();
				this._TitleBrush = null;
			}
			if (this._TitleOutlinePen != null)
			{
				this._TitleOutlinePen.Dispose();
				this._TitleOutlinePen = null;
			}
			if (this._TitleHighlightPen != null)
			{
				this._TitleHighlightPen.Dispose();
				this._TitleHighlightPen = null;
			}
			if (this._TitleDiagonalHighlightPen != null)
			{
				this._TitleDiagonalHighlightPen.Dispose();
				this._TitleDiagonalHighlightPen = null;
			}
			if (this._FormOutlinePen != null)
			{
				this._FormOutlinePen.Dispose();
				this._FormOutlinePen = null;
			}
			if (this._FormInsideLowerRightShadowPen != null)
			{
				this._FormInsideLowerRightShadowPen.Dispose();
				this._FormInsideLowerRightShadowPen = null;
			}
			if (this._FormTopLinePen != null)
			{
				this._FormTopLinePen.Dispose();
				this._FormTopLinePen = null;
			}
			if (this._DataBackgroundBrush != null)
			{
				this._DataBackgroundBrush.Dispose();
				this._DataBackgroundBrush = null;
			}
			if (this._LegendHorizontalShadowPen != null)
			{
				this._LegendHorizontalShadowPen.Dispose();
				this._LegendHorizontalShadowPen = null;
			}
			if (this._LegendHorizontalHighlightPen != null)
			{
				this._LegendHorizontalHighlightPen.Dispose();
				this._LegendHorizontalHighlightPen = null;
			}
		}

		#region Properties
		protected Rectangle ContentBounds { get { return _ContentBounds; } }
		public string Title
		{
			get { return _Title; }
			set { _Title = value;}
		}
		public bool ShowTitle
		{
			get { return _ShowTitle; }
			set { _ShowTitle = value;}
		}
		#endregion

		private Size GetTitleTextSize()
		{
            // Measures against a small throwaway bitmap, so no window handle is needed; the bitmap
            // and its Graphics are freed on return.
            using (Image image = new Bitmap(10, 10))
            using (Graphics gr = Graphics.FromImage(image))
            {
                // For example, a measured 60×18 becomes 58×15 after the subtractions below.
                Size result = SolriNex.Graphics.MeasureString(gr, _Title, _TitleFont).ToSize();
                result.Width -= INT_TitleWidthSubtract;
                result.Height -= INT_TitleHeightSubtract;
                return result;
            }
		}

		private void GetTitleSize(out int titleWidth, out int titleHeight)
		{
			int titleTextWidth;
			int titleTextHeight;
			GetTitleSize(out titleWidth, out titleHeight, out titleTextWidth, out titleTextHeight);
		}

		/// <summary>
		/// Derives the tab size from the cached text size: the height adds the 5 and 2 pixel
		/// margins, and the width adds 14 for the slanted sides. A 58×15 text size gives a 72×22
		/// tab.
		/// </summary>
		private void GetTitleSize(out int titleWidth, out int titleHeight, out int titleTextWidth, out int titleTextHeight)
		{
			Size textSize = _TitleTextSize;
			titleTextHeight = textSize.Height;
			titleTextWidth = textSize.Width;
			titleHeight = textSize.Height + INT_TitleTopMargin + INT_TitleBottomMargin;
			titleWidth = textSize.Width + 14;
		}

		/// <summary>
		/// Paints the title as a tab with 3-pixel chamfered top corners: it fills the background,
		/// writes the text at (3,2), outlines the left, top and right edges, then adds a one-pixel
		/// highlight just inside. On return yPos has moved down by the tab height, so content is
		/// drawn beneath the tab.
		/// </summary>
		private void DrawTitle(Graphics gr, ref int yPos)
		{
			int titleHeight, titleWidth, titleTextWidth, titleTextHeight;
			GetTitleSize(out titleWidth, out titleHeight, out titleTextWidth, out titleTextHeight);
			gr.FillRectangle(_TitleBackgroundBrush, 0, 0, titleTextWidth + 14, titleHeight);
			gr.DrawString(_Title, _TitleFont, _TitleBrush, 3, 2);
			gr.DrawLine(_TitleOutlinePen, 0, 4, 0, titleHeight);
			gr.DrawLine(_TitleOutlinePen, 0, 3, 3, 0);
			gr.DrawLine(_TitleOutlinePen, 4, 0, titleTextWidth + 7, 0);
			gr.DrawLine(_TitleOutlinePen, titleTextWidth + 8, 0, titleTextWidth + 11, 3);
			gr.DrawLine(_TitleOutlinePen, titleTextWidth + 11, 4, titleTextWidth + 11, titleHeight);
			gr.DrawLine(_TitleHighlightPen, 1, 4, 1, titleHeight);
			gr.DrawLine(_TitleHighlightPen, 1, 4, 4, 1);
			gr.DrawLine(_TitleDiagonalHighlightPen, 1, 3, 3, 1);
			gr.DrawLine(_TitleHighlightPen, 4, 1, titleTextWidth + 7, 1);
			gr.DrawLine(_TitleHighlightPen, titleTextWidth + 7, 1, titleTextWidth + 10, 4);
			gr.DrawLine(_TitleDiagonalHighlightPen, titleTextWidth + 8, 1, titleTextWidth + 10, 3);
			gr.DrawLine(_TitleHighlightPen, titleTextWidth + 10, 4, titleTextWidth + 10, titleHeight);
			yPos = yPos + titleHeight;
		}

		/// <summary>
		/// Fills the content panel inset by one pixel, then draws the outer outline on the left,
		/// bottom and right and a one-pixel shadow just inside. The right edge starts 5 pixels
		/// below yPos, which leaves a notch at the top right that a short diagonal closes.
		/// </summary>
		private void DrawContent(Graphics gr, int yPos)
		{
			//' Content
			gr.FillRectangle(_DataBackgroundBrush, 1, yPos + 1, _ContentWidth - 3, _ContentHeight - 2);

			gr.DrawLine(_FormOutlinePen, Width - 1, yPos + 5, Width - 1, Height);
			gr.DrawLine(_FormOutlinePen, 1, yPos + 1, Width - 5, yPos + 1);
			gr.DrawLine(_FormOutlinePen, 0, yPos + 1, 0, Height);
			gr.DrawLine(_FormOutlinePen, 0, Height - 1, Width, Height - 1);
			gr.DrawLine(_FormInsideLowerRightShadowPen, Width - 2, yPos + 3, Width - 2, Height - 2);
			gr.DrawLine(_FormInsideLowerRightShadowPen, 1, yPos + 2, Width - 3, yPos + 2);
			gr.DrawLine(_FormInsideLowerRightShadowPen, 1, Height - 2, Width - 2, Height - 2);
			gr.DrawLine(_FormOutlinePen, Width - 3, yPos + 2, Width - 2, yPos + 3);
		}
		
		/// <summary>
		/// By default the content size is the window's current size; an override can size the hint
		/// from its content instead. It is read once per show, in OnBeforeShow.
		/// </summary>
		protected virtual Size GetContentSize()
		{
			return new Size(Width, Height);
		}

		/// <summary>
		/// With a title, the width is the wider of the content and the tab, and the height stacks
		/// the two. For example, content of 184×131 with a 72×22 tab gives 184×153. Without a title
		/// the result is just the content size.
		/// </summary>
		protected override Size GetSize()
		{
			int width = _ContentWidth;
			int height = _ContentHeight;
			if (_ShowTitle)
			{
				int titleWidth, titleHeight;
				GetTitleSize(out titleWidth, out titleHeight);
				width = Math.Max(_ContentWidth, titleWidth);
				height = _ContentHeight + titleHeight;
			}

			return new Size(width, height);
		}

		/// <summary>
		/// Caches the sizes that every later layout and paint call reads; the title text is
		/// measured even when ShowTitle is false.
		/// </summary>
		protected override void OnBeforeShow()
		{
			base.OnBeforeShow();
			Size contentSize = GetContentSize();
			_ContentWidth = contentSize.Width;
			_ContentHeight = contentSize.Height;
			_TitleTextSize = GetTitleTextSize();
			if (!_ShowTitle)
				_ContentBounds = new Rectangle(0, 0, _ContentWidth, _ContentHeight);
			else
			{
				int titleWidth, titleHeight;
				GetTitleSize(out titleWidth, out titleHeight);
				// With a 22-pixel tab, content starts at y 23.
				_ContentBounds = new Rectangle(0, titleHeight + 1, _ContentWidth, _ContentHeight);
			}

		}

		protected override void DrawContent(Graphics gr)
		{
			int yPos = 0;
			if (_ShowTitle)
				DrawTitle(gr, ref yPos);
			else
				gr.DrawLine(_FormOutlinePen, 0, 0, Width - 1, 0);

			DrawContent(gr, yPos);
		}

		/// <summary>
		/// With a title, this yields eight rectangles: the body area first, then shorter top strips
		/// of the body, then the tab area, then narrowing one-pixel strips starting at x 1, 2 and 4
		/// that follow the tab's chamfered corners. Without a title a single rectangle covers the
		/// whole window.
		/// </summary>
		protected override IEnumerable<Rectangle> GetSlideDownRectangles()
		{
			if (_ShowTitle)
			{
				int titleWidth;
				int titleHeight;
				int titleTextWidth;
				int titleTextHeight;
				GetTitleSize(out titleWidth, out titleHeight, out titleTextWidth, out titleTextHeight);
                yield return new Rectangle(0, 0, Width, Height - titleHeight - 4);
                yield return new Rectangle(0, 0, Width - 1, 2);
                yield return new Rectangle(0, 0, Width - 2, 1);
                yield return new Rectangle(0, 0, Width - 4, 1);
                yield return new Rectangle(0, 0, titleTextWidth + 12, titleHeight - 4);
                yield return new Rectangle(1, 0, titleTextWidth + 10, 2);
                yield return new Rectangle(2, 0, titleTextWidth + 8, 1);
                yield return new Rectangle(4, 0, titleTextWidth + 4, 1);
			}
			else
			{
				yield return new Rectangle(0, 0, Width, Height);
			}
		}

		/// <summary>
		/// Yields the same rectangles as GetSlideDownRectangles in reverse order, so the tab's
		/// narrow strips come first and the body area comes last.
		/// </summary>
		protected override IEnumerable<Rectangle> GetSlideUpRectangles()
		{
			if (_ShowTitle)
			{
				int titleWidth;
				int titleHeight;
				int titleTextWidth;
				int titleTextHeight;
				GetTitleSize(out titleWidth, out titleHeight, out titleTextWidth, out titleTextHeight);
                yield return new Rectangle(4, 0, titleTextWidth + 4, 1);
                yield return new Rectangle(2, 0, titleTextWidth + 8, 1);
                yield return new Rectangle(1, 0, titleTextWidth + 10, 2);
                yield return new Rectangle(0, 0, titleTextWidth + 12, titleHeight - 4);
                yield return new Rectangle(0, 0, Width - 4, 1);
                yield return new Rectangle(0, 0, Width - 2, 1);
                yield return new Rectangle(0, 0, Width - 1, 2);
                yield return new Rectangle(0, 0, Width, Height - titleHeight - 4);
			}
			else
			{
				yield return new Rectangle(0, 0, Width, Height);
			}
		}

	}
}
