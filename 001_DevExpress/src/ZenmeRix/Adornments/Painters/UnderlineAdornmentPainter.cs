/*
 * Supplies the point list for an underline mark beneath a source range, after setting four scaling
 * denominators on the base painter. GetPoints returns 16 points, a start plus five groups of
 * three, built from chained NewPoint and NewCharPoint offsets.
 */
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public class UnderlineAdornmentPainter : RangeAdornmentPainter
    {
        public UnderlineAdornmentPainter(ViewElementFrameInfo viewInfo, SourceRange range)
            : base(viewInfo, range)
        {
            SetScalingDenominators(560, 0.0f, 60.0f, 2.1 * 60.0);
        }
        protected override Point[] GetPoints(Point startPt)
        {
            Point p1 = NewCharPoint(ref startPt, 0, 99);
            // Unlike the strike-through list, this one does not end on startPt. Its last points
            // are all offsets from the running point, so where the shape ends depends on every
            // earlier step.
            Point[] points =
            {
                p1, NewPoint(ref p1, 156,-11), NewPoint(ref p1, 265,  -3), NewPoint(ref p1,139, 8),
                NewCharPoint(ref p1, 11, 0), NewCharPoint(ref p1, 5, 1), NewCharPoint(ref p1, -1, 6), NewCharPoint(ref p1, -2, 11),
                    NewCharPoint(ref p1,1, 8), NewCharPoint(ref p1, -10, 0),
                NewPoint(ref p1,-167, -9), NewPoint(ref p1, -274,  4), NewPoint(ref p1, -117,12),
                NewCharPoint(ref p1, -14, 2),

                NewCharPoint(ref p1,-2,-28),
                NewCharPoint(ref p1, 10, -1)
   
            };
            return points;                    
        }
    }
}
