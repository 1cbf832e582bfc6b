/*
 * Gives a range highlighter the outline of an underline stroke, filled semi-transparent green,
 * with four scaling denominators. GetPoints chains NewPoint and NewCharPoint offsets through pt1,
 * passed by reference in left-to-right order, from a point set off from startPt. Unlike the
 * strike-through outline, the list does not finish at startPt.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class GdiUnderline : GdiRangeHighlighter
    {

        public GdiUnderline()
        {
            _FillColor = Color.FromArgb(134, 19, 255, 19);
            SetScalingDenominators(560, 0, 60, 126);
        }

        protected override PointF[] GetPoints(PointF startPt)
        {
            PointF pt1 = NewCharPoint(ref startPt, 0, 99);
            PointF[] points = {
				pt1, NewPoint(ref pt1, 156, -11), NewPoint(ref pt1, 265, -3), NewPoint(ref pt1, 139, 8),
				NewCharPoint(ref pt1, 11, 0), NewCharPoint(ref pt1, 5, 1), NewCharPoint(ref pt1, -1, 6),
				NewCharPoint(ref pt1, -2, 11), NewCharPoint(ref pt1, 1, 8), NewCharPoint(ref pt1, -10, 0),
				NewPoint(ref pt1, -167, -9), NewPoint(ref pt1, -274, 4), NewPoint(ref pt1, -117, 12),
				NewCharPoint(ref pt1, -14, 2), NewCharPoint(ref pt1, -2, -28), NewCharPoint(ref pt1, 10, -1)
			};
            return points;
        }

    }
}
