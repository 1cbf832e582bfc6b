/*
 * Supplies the point list for a strike-through mark drawn across a source range. The one-argument
 * constructor uses the frame info's own range, and both constructors set four scaling denominators
 * on the base painter. GetPoints mixes NewPoint and NewCharPoint offsets that run right with
 * positive X steps and come back with negative ones. It closes on startPt after 25 points, a start
 * plus eight groups of three.
 */
using System;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public class StrikeThroughAdornmentPainter : RangeAdornmentPainter
    {
        public StrikeThroughAdornmentPainter(ViewElementFrameInfo viewInfo)
            : this(viewInfo, viewInfo.Range)
        { }
        public StrikeThroughAdornmentPainter(ViewElementFrameInfo viewInfo, SourceRange range)
            :base(viewInfo, range)
        {
            SetScalingDenominators(1382, 0.14, 100.0f, 2.0f * 100.0f);
        }
        protected override Point[] GetPoints(Point startPt)
        {
            // The list starts from a character-based offset off startPt. The second-to-last point
            // is measured from startPt itself rather than from the running point, which brings the
            // end back beside the start.
            Point p1 = NewCharPoint(ref startPt, 2, 90);
            Point[] points = 
            {
                p1, NewPoint(ref p1, 10,-11), NewPoint(ref p1, 132,  -3), NewPoint(ref p1, 116,  -5), NewPoint(ref p1, 117,  -4), NewPoint(ref p1, 587, 3), NewPoint(ref p1, 70, 5), NewPoint(ref p1, 71, 5), NewPoint(ref p1,271, 10),
                NewCharPoint(ref p1, 6, 4), NewCharPoint(ref p1, 6, 3), NewCharPoint(ref p1, 6, 10), NewCharPoint(ref p1, -8, 0), NewCharPoint(ref p1, -8, 0), 
                NewPoint(ref p1,-271,-10), NewPoint(ref p1, -70,  -3), NewPoint(ref p1, -73,  -3), NewPoint(ref p1, -639, 5), NewPoint(ref p1, -63, 5), NewPoint(ref p1, -64, 4), NewPoint(ref p1,-127, 1),
                NewPoint(ref p1, -59, 16), NewCharPoint(ref p1,-26, 6), NewCharPoint(startPt, -9, 11), 
                startPt
            };
            return points;
        }
    }
}
