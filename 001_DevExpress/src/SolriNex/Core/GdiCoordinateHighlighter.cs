/*
 * Adds the abstract point-generation step to path painting, plus scaling denominators that
 * subclasses divide view metrics by.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;

namespace DevExpress.SolriNex.Core
{
    public abstract class GdiCoordinateHighlighter : GdiPathPainter
    {
        protected float _WordWidthExtraChars;
        protected float _WordWidthDenominator = 250;
        protected float _CharWidthDenominator = 50;
        protected float _LineHeightDenominator = 100;

		protected GdiCoordinateHighlighter() {
		}

		protected abstract PointF[] GetPoints(PointF startPt);

		/// <summary>
		/// Converts an integer screen point so callers can pass view coordinates directly.
		/// </summary>
		protected PointF[] GetPoints(Point startPt) {
			return GetPoints(new PointF(startPt.X, startPt.Y));
		}
	}
}
