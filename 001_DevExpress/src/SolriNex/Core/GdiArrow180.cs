/*
 * Produces the points of a closed six-segment Bezier outline, stepping from a shifted start point
 * through scaled deltas and ending where it began.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;

namespace DevExpress.SolriNex.Core {
	public class GdiArrow180 : GdiBaseArrow {
		protected override PointF[] GetPoints(PointF startPt) {
			PointF Location = GetStartPoint(ref startPt);

			// Each bare Location repeats the latest reached point, making straight segments; the
			// final startPt equals the first point because GetStartPoint updated it by ref.
			PointF[] _Points = new PointF[] {
				Location,
				NewPoint(ref Location, 133, 23),
				NewPoint(ref Location, -60, 164),
				NewPoint(ref Location, -116, -9),
				Location,
				NewPoint(ref Location, 0, 50),
				Location,
				Location,
				NewPoint(ref Location, -59, -72),
				Location,
				Location,
				NewPoint(ref Location, 59, -72),
				Location,
				Location,
				NewPoint(ref Location, 0, 50),
				Location,
				NewPoint(ref Location, 98, 17),
				NewPoint(ref Location, 41, -112), 
				startPt
			};
			return _Points;
		}
	}
}
