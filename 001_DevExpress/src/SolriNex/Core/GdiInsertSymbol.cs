/*
 * Gives a point highlighter the outline of an insertion mark, filled light blue, with scaling
 * denominators 400 and 800. GetPoints starts from a point offset from startPt and chains further
 * offsets through pt1, which each NewPoint call takes by reference. The list ends with a non-ref
 * offset and startPt itself, so the outline closes at its start.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class GdiInsertSymbol : GdiPointHighlighter
    {

        public GdiInsertSymbol()
        {
            _FillColor = Color.FromArgb(1, 192, 255);
            SetScalingDenominators(400, 800);
        }

        protected override PointF[] GetPoints(PointF startPt)
        {
            PointF pt1 = NewPoint(ref startPt, -5, 647);
            // Array initializer elements are evaluated left to right, and each call receives pt1
            // by reference, so reordering the entries can move the points they produce.
            PointF[] points = {
				pt1, NewPoint(ref pt1, 26, 53), NewPoint(ref pt1, 27, 55), NewPoint(ref pt1, 64, 84),
				NewPoint(ref pt1, 12, 16), NewPoint(ref pt1, -30, 19), NewPoint(ref pt1, -9, 11), NewPoint(ref pt1, -146, -158),
				NewPoint(ref pt1, -1, -61), NewPoint(ref pt1, -32, 4), NewPoint(ref pt1, -13, 1), NewPoint(ref pt1, -30, 32),
				NewPoint(ref pt1, -61, 50), NewPoint(ref pt1, -61, 49), NewPoint(ref pt1, -40, 6), NewPoint(ref pt1, -35, 28),
				NewPoint(ref pt1, -37, 23), NewPoint(ref pt1, -14, 19), NewPoint(ref pt1, -9, 10), NewPoint(ref pt1, -15, 14),
				NewPoint(ref pt1, -37, -19), NewPoint(ref pt1, 26, -28), NewPoint(ref pt1, 15, -20), NewPoint(ref pt1, 40, -16),
				NewPoint(ref pt1, 64, -61), NewPoint(ref pt1, 63, -65), NewPoint(ref pt1, 26, -34), NewPoint(ref pt1, 32, -17),
				NewPoint(ref pt1, 56, -13), NewPoint(ref pt1, -20, -16), NewPoint(ref pt1, 34, -1), NewPoint(ref pt1, 32, -1),
				NewPoint(ref pt1, 27, -16), NewPoint(ref pt1, 21, 7), NewPoint(ref pt1, 55, 8), NewPoint(pt1, -42, 13), startPt,
			};
            return points;
        }


    }
}
