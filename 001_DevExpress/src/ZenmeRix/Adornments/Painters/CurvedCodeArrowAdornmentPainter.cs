/*
 * Builds a closed curved arrow shape from a tail source position to a head source position as a
 * chain of cubic Bezier segments. BuildPath asks GetArrowPointArray for the points. That method
 * turns both source points into local coordinates and sets the scale signs from the line height,
 * inversion and mirroring. It then picks one of seven tuning slots from the vertical distance and
 * uses that slot's factors from the eight arrays to place the control points. RangeIndex and
 * Inverted report values from the last build.
 */
using System;
using System.Linq;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public class CurvedCodeArrowAdornmentPainter : PathAdornmentPainter
    {
        /// <summary>
        /// Each array holds one factor per range slot, indexed by _RangeIndex from 0 for the
        /// shortest arrows to 6 for the longest. Extend arrays feed the multiplier and Rotate
        /// arrays are multiplied by hookSize to feed the rotation. All eight must keep
        /// INT_NumRanges entries.
        /// </summary>
        private double[] _ArrowInsideExtend = new double[] { 0.6, 0.6, 0.55, 0.55, 0.22, 0.16, 0.11 };
        private double[] _ArrowInsideRotate = new double[] { 1.1, 1.1, 4.8, 2.6, 1.1, -0.6, 0.9 };
        private double[] _ArrowOutsideExtend = new double[] { 0.3, 0.3, 0.3, 0.3, 0.28, 0.12, 0.08 };
        private double[] _ArrowOutsideRotate = new double[] { 0.5, 0.5, 0.5, 0.8, 0.5, -0.4, 0.8 };
        private double[] _TailInsideExtend = new double[] { 0.97, 0.47, 0.27, 0.17, 0.74, 0.64, 0.64 };
        private double[] _TailInsideRotate = new double[] { -3.99, -3.99, -0.99, 2.41, 3.85, 3.05, 3 };
        private double[] _TailOutsideExtend = new double[] { 1.1, 0.7, 0.45, 0.4, 0.34, 0.38, 0.38 };
        private double[] _TailOutsideRotate = new double[] { -9.99, -3.99, -0.79, 1.91, 3.5, 3, 3 };
        private const int INT_NumRanges = 7;
        private int _RangeIndex;
        private bool _Mirror;
        private bool _Inverted;
        private SourcePoint _HeadPoint;
        private SourcePoint _TailPoint;

        public CurvedCodeArrowAdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint tailPoint, SourcePoint headPoint, bool mirror)
            : base(viewInfo)
        {
            _TailPoint = tailPoint;
            _HeadPoint = headPoint;
            _Mirror = mirror;
        }
        private Point HeadControlPoint(Point pivot, Point control, double multiplier, double deltaRotation)
        {   // 'multiplier' tends to scale toward/away from pivot point
            // 'deltaRotation' causes rotation itself
            return pivot.RotateAndExtend(control, multiplier, deltaRotation);
        }
        /// <summary>
        /// Same as HeadControlPoint except that the rotation sign is reversed, so tail control
        /// points turn the opposite way for the same hookSize.
        /// </summary>
        private Point TailControlPoint(Point pivot, Point control, double multiplier, double deltaRotation)
        {   // 'multiplier' tends to scale toward/away from pivot point
            // 'deltaRotation' causes rotation itself
            return pivot.RotateAndExtend(control, multiplier, -deltaRotation);
        }
        /// <summary>
        /// The horizontal scale is a hundredth of the line height. The vertical scale starts with
        /// the opposite sign and flips back when the head's Y is smaller than the tail's. Mirroring
        /// flips the horizontal sign.
        /// </summary>
        private void CalculateScalingValues(Point headPt, Point tailPt)
        {
            HorizontalScale = LineHeight / 100f;
            VerticalScale = -HorizontalScale;
            _Inverted = headPt.Y < tailPt.Y;
            if (_Inverted)
                VerticalScale = -VerticalScale;
            if (_Mirror)
                HorizontalScale = -HorizontalScale;
        }

        private Point[] GetArrowPointArray()
        {
            Point headPt = this.GetPoint(_HeadPoint);
            Point tailPt = this.GetPoint(_TailPoint);

            headPt = TranslateToLocation(headPt);
            tailPt = TranslateToLocation(tailPt);

            CalculateScalingValues(headPt, tailPt);

            double length = Math.Abs(tailPt.Y - headPt.Y) / (LineHeight / 2d);
            // length counts half-line steps between head and tail. For example, a gap of 4 line
            // heights gives 8, which is not above 8 but is above 5, so slot 3 is chosen. Head and
            // tail on the same line give 0 and slot 0.
            if (length > 32)
                _RangeIndex = 6;
            else if (length > 14)
                _RangeIndex = 5;
            else if (length > 8)
                _RangeIndex = 4;
            else if (length > 5)
                _RangeIndex = 3;
            else if (length > 3)
                _RangeIndex = 2;
            else if (length > 2)
                _RangeIndex = 1;
            else
                _RangeIndex = 0;

            // The hook size is half that length, capped at 18 once length exceeds 36.
            double hookSize = length / 2;
            if (hookSize > 18)
                hookSize = 18;

            // Inversion and mirroring each flip the hook's bend, so the exclusive or makes both
            // together cancel out.
            if (_Inverted ^ _Mirror)
                hookSize = -hookSize;

            // The head pieces rotate around the head by 45 percent of the hook size. length is cut
            // to 60 percent before it scales the control-point multipliers.
            double curveHookSize = hookSize * 0.45;
            length *= 0.6f;

            Point a1 = NewPoint(headPt, -69, 28);
            Point a2 = NewPoint(a1, -98, 0);
            Point b1 = NewPoint(headPt, -69, -28);
            Point b2 = NewPoint(b1, -120, 0);

            Point t1 = NewPoint(tailPt, -89, -53);
            Point t2 = NewPoint(tailPt, -178, -96);

            Point c1 = NewPoint(b1, 0, -56);
            Point hookPt = NewPoint(headPt, -69, 84);

            c1 = headPt.Rotate(c1, curveHookSize);
            hookPt = headPt.Rotate(hookPt, curveHookSize);
            a1 = headPt.Rotate(a1, curveHookSize);
            b1 = headPt.Rotate(b1, curveHookSize);
            a2 = headPt.Rotate(a2, curveHookSize);
            b2 = headPt.Rotate(b2, curveHookSize);

            // 19 points: the start point headPt followed by six groups of three, each two control
            // points then an end point. They trace from the head to the hook and a1, over to the
            // tail, back to b1, and close through c1 at the head.
            Point[] points =
            {
                headPt,
                headPt, hookPt, hookPt, hookPt, a1, a1,
                HeadControlPoint(a1, a2, length * _ArrowInsideExtend[_RangeIndex], hookSize * _ArrowInsideRotate[_RangeIndex]),
                TailControlPoint(tailPt, t1, length * _TailInsideExtend[_RangeIndex], hookSize * _TailInsideRotate[_RangeIndex]),
                tailPt,
                TailControlPoint(tailPt, t2, length * _TailOutsideExtend[_RangeIndex], hookSize * _TailOutsideRotate[_RangeIndex]),
                HeadControlPoint(b1, b2, length * _ArrowOutsideExtend[_RangeIndex], hookSize * _ArrowOutsideRotate[_RangeIndex]), 
                b1, b1,
                c1, c1, c1,
                headPt, headPt
            };
            return points;
        }
        /// <summary>
        /// The points are recomputed on every call, so a changed Mirror takes effect on the next
        /// build.
        /// </summary>
        protected override void BuildPath(AdornmentGraphicsPath graphicPath)
        {
            graphicPath.AddBeziers(GetArrowPointArray());
        }
        public SourcePoint HeadPoint
        {
            get { return _HeadPoint; }
        }
        public SourcePoint TailPoint
        {
            get { return _TailPoint; }
        }
        /// <summary>
        /// Set only while the points are built, so it stays false until the first build.
        /// </summary>
        public bool Inverted
        {
            get { return _Inverted; }
        }
        public bool Mirror 
        {
            get { return _Mirror; }
            set { _Mirror = value; }
        }
        /// <summary>
        /// Hidden from editor browsing. It reports the slot chosen by the last GetArrowPointArray
        /// call and stays 0 before the first build.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public int RangeIndex
        {
            get { return _RangeIndex; }
        }
    }
}
