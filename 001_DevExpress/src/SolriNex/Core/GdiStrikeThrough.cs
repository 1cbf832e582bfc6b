/*
 * Gives a range highlighter the outline of a strike-through stroke, filled semi-transparent red,
 * with four scaling denominators. GetPoints mixes NewPoint and NewCharPoint offsets, each taking
 * pt1 by reference, starting from a point set off from startPt.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class GdiStrikeThrough : GdiRangeHighlighter
    {

        public GdiStrikeThrough()
        {
            _FillColor = Color.FromArgb(186, 255, 19, 19);
            SetScalingDenominators(1382, 0.14F, 100, 200);
        }

        protected override PointF[] GetPoints(PointF startPt)
        {
            PointF pt1 = NewCharPoint(ref startPt, 2, 90);
            // Entries are evaluated in order because pt1 is passed by reference. The last two
            // entries leave pt1 and return to startPt, closing the shape.
            PointF[] points = {
				pt1, NewPoint(ref pt1, 10, -11), NewPoint(ref pt1, 132, -3), NewPoint(ref pt1, 116, -5), NewPoint(ref pt1, 117, -4),
				NewPoint(ref pt1, 587, 3), NewPoint(ref pt1, 70, 5), NewPoint(ref pt1, 71, 5), NewPoint(ref pt1, 271, 10),
				NewCharPoint(ref pt1, 6, 4), NewCharPoint(ref pt1, 6, 3), NewCharPoint(ref pt1, 6, 10), NewCharPoint(ref pt1, -8, 0),
				NewCharPoint(ref pt1, -8, 0), NewPoint(ref pt1, -271, -10), NewPoint(ref pt1, -70, -3), NewPoint(ref pt1, -73, -3),
				NewPoint(ref pt1, -639, 5), NewPoint(ref pt1, -63, 5), NewPoint(ref pt1, -64, 4), NewPoint(ref pt1, -127, 1),
				NewPoint(ref pt1, -59, 16), NewCharPoint(ref pt1, -26, 6), NewCharPoint(startPt, -9, 11), startPt
			};
            return points;
        }

    }
}
