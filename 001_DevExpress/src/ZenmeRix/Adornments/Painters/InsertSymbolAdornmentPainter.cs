/*
 * Supplies the point list for a fixed symbol drawn at one source position. The constructor gives
 * the base painter scaling denominators of 400 and 800. GetPoints lays out 37 points, one start
 * point plus twelve groups of three, as offsets that begin near startPt.
 */
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public class InsertSymbolAdornmentPainter : PointAdornmentPainter
    {
        public InsertSymbolAdornmentPainter(ViewElementFrameInfo viewInfo, DevExpress.SolriNex.StructuralParser.SourcePoint point)
            : base(viewInfo, point)
        {
            SetScalingDenominators(400.0, 800.0);
        }

        protected override Point[] GetPoints(Point startPt)
        {
            // Every NewPoint call except the last passes p1 by reference, which lets the helper
            // advance p1. The offsets then read as steps from one point to the next, so editing
            // one offset can shift every later point.
            Point p1 = NewPoint(ref startPt, -5, 647);
            Point[] points = 
            {
                p1, NewPoint(ref p1, 26, 53), NewPoint(ref p1, 27, 55), NewPoint(ref p1, 64, 84), NewPoint(ref p1,12, 16), NewPoint(ref p1, -30,  19), NewPoint(ref p1, -9,  11), NewPoint(ref p1, -146,-158), 
                NewPoint(ref p1, -1,-61), NewPoint(ref p1, -32,  4), NewPoint(ref p1, -13,  1), NewPoint(ref p1, -30,  32), NewPoint(ref p1, -61,  50), NewPoint(ref p1, -61,  49), NewPoint(ref p1, -40,  6),
                NewPoint(ref p1, -35,  28), NewPoint(ref p1, -37,  23), NewPoint(ref p1, -14,  19), NewPoint(ref p1, -9,  10), NewPoint(ref p1, -15,  14), NewPoint(ref p1, -37,-19), NewPoint(ref p1, 26,  -28), 
                NewPoint(ref p1, 15,-20), NewPoint(ref p1, 40,-16), NewPoint(ref p1, 64,-61), NewPoint(ref p1, 63,  -65), NewPoint(ref p1, 26,  -34), NewPoint(ref p1, 32,  -17), NewPoint(ref p1, 56,  -13),
                NewPoint(ref p1, -20,  -16), NewPoint(ref p1, 34, -1), NewPoint(ref p1, 32, -1), NewPoint(ref p1, 27, -16), NewPoint(ref p1, 21, 7), NewPoint(ref p1, 55, 8),
                NewPoint(p1, -42, 13),
                startPt
            };
            return points;
        }
    }
}
