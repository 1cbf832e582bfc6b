/*
 * Collects areas of a text view that callers mark as validated, then subtracts them from the
 * native paint region. ValidateRectangle and ValidateText only append rectangles to one of two
 * lazily created lists. ValidateAllAreas applies them later: rectangles that exclude the gutter
 * are cut out minus the gutter, and full rectangles are cut out whole. ClearValues empties the
 * lists rather than dropping them, so a reused instance keeps its allocations.
 */
using System.Collections;
using System.Drawing;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public class EditorValidateClipRegionEventArgs : BaseEditorPaintEventArgs, IClipRegionValidator
    {
        /// <summary>
        /// Region being narrowed; ValidateAllAreas cuts each validated area out of it in place.
        /// </summary>
        private HRGN _PaintRegion;
        /// <summary>
        /// Rectangles whose overlap with the gutter stays in the paint region; the list is created
        /// on first use through NoGutterRectangles.
        /// </summary>
        private ArrayList _NoGutterRectangles;
        private ArrayList _FullTextViewRectangles;

        internal EditorValidateClipRegionEventArgs() { }
        internal EditorValidateClipRegionEventArgs(TextView textView, HRGN paintRegion)
        {
            SetValues(textView, paintRegion);
        }
        private ArrayList NoGutterRectangles
        {
            get
            {
                if (_NoGutterRectangles == null)
                {
                    _NoGutterRectangles = new ArrayList();
                }

                return _NoGutterRectangles;
            }
        }

        private ArrayList FullTextViewRectangles
        {
            get
            {
                if (_FullTextViewRectangles == null)
                {
                    _FullTextViewRectangles = new ArrayList();
                }

                return _FullTextViewRectangles;
            }
        }
        protected internal override void ClearValues()
        {
            base.ClearValues();
            if (_NoGutterRectangles != null)
            {
                _NoGutterRectangles.Clear();
            }
            if (_FullTextViewRectangles != null)
            {
                _FullTextViewRectangles.Clear();
            }
            // The region handle is reset to empty here without being deleted.
            _PaintRegion = HRGN.Empty;
        }
        protected internal void SetValues(TextView textView, HRGN paintRegion)
        {
            base.SetValues(textView);
            _PaintRegion = paintRegion;
        }
        internal void ValidateAllAreas()
        {
            // The gutter region is built only for a GDI text view; otherwise it stays HRGN.Empty.
            HRGN hGutterRgn = HRGN.Empty;
            IGdiTextView iGdiView = this.TextView as IGdiTextView;
            if (iGdiView != null)
            {
                hGutterRgn = NativeMethods.CreateRectRgn(iGdiView.GutterRect);
            }
            try
            {
                for (int i = 0; i < NoGutterRectangles.Count; i++)
                {
                    Rectangle rect = (Rectangle)NoGutterRectangles[i];
                    HRGN rectRgn = NativeMethods.CreateRectRgn(rect);
                    HRGN nonGutterRgn = HRGN.CreateEmpty();
                    try
                    {
                        // First the gutter is cut out of the rectangle, then the remainder is cut
                        // out of the paint region, so gutter pixels keep being painted. Example: a
                        // rectangle covering columns 0..100 with a gutter at 0..20 removes only
                        // columns 20..100.
                        NativeMethods.CombineRgn(nonGutterRgn, rectRgn, hGutterRgn, RegionCombineMode.RGN_DIFF); // only the non gutter region
                        NativeMethods.CombineRgn(_PaintRegion, _PaintRegion, nonGutterRgn, RegionCombineMode.RGN_DIFF);
                    }
                    finally
                    {
                        // Both temporary regions are deleted even if a combine call throws.
                        NativeMethods.DeleteObject(nonGutterRgn);
                        NativeMethods.DeleteObject(rectRgn);
                    }
                }

                for (int i = 0; i < FullTextViewRectangles.Count; i++)
                {
                    Rectangle rect = (Rectangle)FullTextViewRectangles[i];
                    HRGN rectRgn = NativeMethods.CreateRectRgn(rect);
                    try
                    {
                        NativeMethods.CombineRgn(_PaintRegion, _PaintRegion, rectRgn, RegionCombineMode.RGN_DIFF);
                    }
                    finally
                    {
                        NativeMethods.DeleteObject(rectRgn);
                    }
                }
            }
            finally
            {
                // The gutter region is shared by both loops and released once, here.
                NativeMethods.DeleteObject(hGutterRgn);
            }
        }

        /// <summary>
        /// This overload always keeps the gutter painted, the same as passing excludeGutter true.
        /// </summary>
        public void ValidateRectangle(Rectangle rect)
        {
            NoGutterRectangles.Add(rect);
        }
        public void ValidateRectangle(Rect rect)
        {
            // Ceiling is applied before the conversion to a GDI rectangle. An empty result is
            // dropped rather than queued.
            var gdiRect = ConvertToGdiRectangle(rect);
            if (!gdiRect.IsEmpty)
                ValidateRectangle(gdiRect);
        }

        private Rectangle ConvertToGdiRectangle(Rect rect)
        {
            return rect.Ceiling().ConvertTo<Rectangle>();
        }

        public void ValidateRectangle(Rectangle rect, bool excludeGutter)
        {
            if (excludeGutter)
            {
                NoGutterRectangles.Add(rect);
            }
            else
            {
                FullTextViewRectangles.Add(rect);
            }
        }
        public void ValidateText(string text, int line, int offset)
        {
            ValidateText(text, line, offset, LineStyle.None);
        }
        public void ValidateText(string text, int line, int offset, LineStyle lineStyle)
        {
            Rectangle textRect;

            IGdiTextView iGdiView = TextView as IGdiTextView;
            // Nothing is queued unless the view is a GDI view that can measure the text at this
            // line and offset. Styles outside the listed cases queue nothing either.
            if (iGdiView != null && iGdiView.GetTextRectangle(text, line, offset, out textRect))
            {
                switch (lineStyle)
                {
                    case LineStyle.None:
                    case LineStyle.WavyUnderline:
                    case LineStyle.SolidUnderline:

                     // make a small inset from the text rectangle
                        textRect.X += 1;
                        textRect.Y += 1;
                        textRect.Height -= 1;
                        textRect.Width -= 1;
                        ValidateRectangle(textRect);
                        break;
                    case LineStyle.Frame:
                        ValidateRectangle(textRect);
                        break;
                    case LineStyle.RoundFrame: // then do the same thing as the above, plus....
                        textRect.X += 1;
                        textRect.Y += 1;
                        textRect.Height -= 1;
                        textRect.Width -= 1;
                        ValidateRectangle(textRect);

                     // ...two extra lines vertically and horizontally
                        ValidateRectangle(new Rectangle(textRect.X, textRect.Y - 1, textRect.Width, 2));	// vert
                        ValidateRectangle(new Rectangle(textRect.X - 1, textRect.Y, 2, textRect.Height));	// horiz
                        break;
                }
            }
        }

        public HRGN PaintRegion
        {
            get { return _PaintRegion; }
        }
    }
}
