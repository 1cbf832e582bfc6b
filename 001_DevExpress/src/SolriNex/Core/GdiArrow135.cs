/*
 * Supplies the points of a closed outline made of six cubic Bezier segments, walked from a shifted
 * start point by scaled deltas.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;
namespace DevExpress.SolriNex.Core {
	public class GdiArrow135 : GdiBaseArrow {
		protected override PointF[] GetPoints(PointF startPt) {
			PointF Location = GetStartPoint(ref startPt);

			// Elements are evaluated in order, so each bare Location is the point reached so far;
			// segments whose controls equal their ends draw straight lines, and 19 points meet the
			// 3n+1 count AddBeziers needs.
			PointF[] _Points = new PointF[] {
				Location,
				NewPoint(ref Location, 93, 4),
				NewPoint(ref Location, 51, 69),
				NewPoint(ref Location, 60, 75),
				Location,
				NewPoint(ref Location, 35, 29),
				Location,
				Location,
				NewPoint(ref Location, -86, 0),
				Location,
				Location,
				NewPoint(ref Location, -15, -85),
				Location,
				Location,
				NewPoint(ref Location, 33, 29),
				Location,
				NewPoint(ref Location, 51, -60),
				NewPoint(ref Location, -34, -50), 
				startPt
			};
			return _Points;
		}
	}
}
