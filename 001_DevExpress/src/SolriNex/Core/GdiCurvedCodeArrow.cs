/*
 * Builds a GDI+ path for a curved arrow running from a tail point to a head point, as six cubic
 * Bézier segments. CalculateScalingValues derives scales from the line height and flips them by
 * the head and tail positions and the mirror flag. GetArrowPointArray measures the vertical gap
 * between the points in half line heights. That gap picks one of seven rows of tuning factors and
 * a rotation that bend the control points. Setting Head, Tail or Mirror to a new value calls
 * InvalidateScaling.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core
{
    public class GdiCurvedCodeArrow : GdiPathPainter
    {

        /// <summary>
        /// AddBeziers needs 1 + 3n points; the array holds 19, so it draws six segments that end
        /// back at the head.
        /// </summary>
        protected override void BuildPath(GraphicsPath graphicPath)
        {
            graphicPath.AddBeziers(GetArrowPointArray());
        }

        /// <summary>
        /// Each table has one entry per gap range (seven, matching INT_NumRanges) and is indexed by
        /// _RangeIndex. Extend factors multiply the scaled margin and set how far a control point
        /// is pushed out. Rotate factors multiply the rotation.
        /// </summary>
        internal float[] _ArrowInsideExtend = { 0.60F, 0.60F, 0.55F, 0.55F, 0.22F, 0.16F, 0.11F };
        internal float[] _ArrowInsideRotate = { 1.10F, 1.10F, 4.80F, 2.60F, 1.10F, -0.60F, 0.90F };
        internal float[] _ArrowOutsideExtend = { 0.30F, 0.30F, 0.30F, 0.30F, 0.28F, 0.12F, 0.08F };
        internal float[] _ArrowOutsideRotate = { 0.50F, 0.50F, 0.50F, 0.80F, 0.50F, -0.40F, 0.80F };
        internal float[] _TailInsideExtend = { 0.97F, 0.47F, 0.27F, 0.17F, 0.74F, 0.64F, 0.64F };
        internal float[] _TailInsideRotate = { -3.99F, -3.99F, -0.99F, 2.41F, 3.85F, 3.05F, 3.00F };
        internal float[] _TailOutsideExtend = { 1.10F, 0.70F, 0.45F, 0.40F, 0.34F, 0.38F, 0.38F };
        internal float[] _TailOutsideRotate = { -9.99F, -3.99F, -0.79F, 1.91F, 3.50F, 3.00F, 3.00F };

        const int INT_NumRanges = 7;
        int _RangeIndex;
        /// <summary>
        /// Example: LineHeight 20 gives a horizontal scale of 0.2 and a vertical scale of -0.2. If
        /// the head lies above the tail (smaller Y), the vertical scale becomes 0.2. Mirror then
        /// makes the horizontal scale -0.2 and leaves the vertical one alone. GetArrowPointArray
        /// reads the _Inverted value set here.
        /// </summary>
        protected override void CalculateScalingValues()
        {
            _HorizontalScale = LineHeight / 100f;
            _VerticalScale = -_HorizontalScale;
            _Inverted = (_HeadPoint.Y < _TailPoint.Y);
            if (_Inverted)
                _VerticalScale = -_VerticalScale;
            if (_Mirror)
                _HorizontalScale = -_HorizontalScale;
        }

        PointF HeadControlPoint(PointF pivot, PointF control, float multiplier, float deltaRotation)
        {
            return RotateAndExtendPoint(pivot, control, multiplier, deltaRotation);
        }

        /// <summary>
        /// The tail control point differs from the head one only in turning the opposite way, by
        /// the negated rotation.
        /// </summary>
        PointF TailControlPoint(PointF pivot, PointF control, float multiplier, float deltaRotation)
        {
            return RotateAndExtendPoint(pivot, control, multiplier, -deltaRotation);
        }

        PointF[] GetArrowPointArray()
        {
            PointF head = new PointF(_HeadPoint.X, _HeadPoint.Y);
            PointF tail = new PointF(_TailPoint.X, _TailPoint.Y);
            // Example: LineHeight 20 and a 100-pixel vertical gap give 100 / 10 = 10. That is
            // above 8 but not above 14, so _RangeIndex is 4. The rotation is 5, the inner rotation
            // 2.25, and the margin then becomes 6.
            float tailMargin = Math.Abs(tail.Y - head.Y) / (LineHeight / 2);
            if (tailMargin > 32)
                _RangeIndex = INT_NumRanges - 1;
            else if (tailMargin > 14)
                _RangeIndex = INT_NumRanges - 2;
            else if (tailMargin > 8)
                _RangeIndex = INT_NumRanges - 3;
            else if (tailMargin > 5)
                _RangeIndex = INT_NumRanges - 4;
            else if (tailMargin > 3)
                _RangeIndex = INT_NumRanges - 5;
            else if (tailMargin > 2)
                _RangeIndex = INT_NumRanges - 6;
            else
                _RangeIndex = INT_NumRanges - 7;

            // The rotation is half the gap, capped at 18. It is negated when exactly one of
            // inverted and mirror holds, so the bend follows the flip.
            float rotation = tailMargin / 2;
            if (rotation > 18)
                rotation = 18;
            if (_Inverted ^ _Mirror)
                rotation = -rotation;

            // The index was chosen from the unscaled gap, but the extensions below use the margin
            // after it is scaled by 0.6. The arrowhead corners turn about the head by only 0.45 of
            // the rotation.
            float innerRotationFactor = rotation * 0.45F;
            tailMargin = tailMargin * 0.6F;
            PointF arrowInsideTop = NewPoint(head, -69, 28);
            PointF arrowInsideControlTop = NewPoint(arrowInsideTop, -98, 0);
            PointF arrowOutsideTop = NewPoint(head, -69, -28);
            PointF arrowOutsideControlTop = NewPoint(arrowOutsideTop, -120, 0);
            PointF tailInsideTop = NewPoint(tail, -89, -53);
            PointF tailOutsideTop = NewPoint(tail, -178, -96);
            // The base midpoint is offset from the outside corner before that corner is rotated,
            // and is then rotated about the head on its own.
            PointF arrowBaseMiddle = NewPoint(arrowOutsideTop, 0, -56);
            PointF arrowInsideBottom = NewPoint(head, -69, 84);
            arrowBaseMiddle = RotatePoint(head, arrowBaseMiddle, innerRotationFactor);
            arrowInsideBottom = RotatePoint(head, arrowInsideBottom, innerRotationFactor);
            arrowInsideTop = RotatePoint(head, arrowInsideTop, innerRotationFactor);
            arrowOutsideTop = RotatePoint(head, arrowOutsideTop, innerRotationFactor);
            arrowInsideControlTop = RotatePoint(head, arrowInsideControlTop, innerRotationFactor);
            arrowOutsideControlTop = RotatePoint(head, arrowOutsideControlTop, innerRotationFactor);

            // The segments run straight to the inside bottom corner and then to the inside top
            // corner. Next comes a curve to the tail and a curve back to the outside top corner,
            // then straight lines to the base midpoint and the head. Repeating a point as its own
            // control point makes that segment straight.
            PointF[] points = {
				head, head, arrowInsideBottom, arrowInsideBottom, arrowInsideBottom,
				arrowInsideTop, arrowInsideTop, HeadControlPoint(arrowInsideTop, arrowInsideControlTop, tailMargin * _ArrowInsideExtend[_RangeIndex], rotation * _ArrowInsideRotate[_RangeIndex]),
				TailControlPoint(tail, tailInsideTop, tailMargin * _TailInsideExtend[_RangeIndex], rotation * _TailInsideRotate[_RangeIndex]),
				tail,
				TailControlPoint(tail, tailOutsideTop, tailMargin * _TailOutsideExtend[_RangeIndex], rotation * _TailOutsideRotate[_RangeIndex]),
				HeadControlPoint(arrowOutsideTop, arrowOutsideControlTop, tailMargin * _ArrowOutsideExtend[_RangeIndex], rotation * _ArrowOutsideRotate[_RangeIndex]),
				arrowOutsideTop, arrowOutsideTop, arrowBaseMiddle, arrowBaseMiddle, arrowBaseMiddle, head, head,
			};
            return points;
        }

        /// <summary>
        /// CalculateScalingValues reads this flag as well as the Mirror property.
        /// </summary>
        bool _Mirror = false;
        bool _Inverted;
        Point _TailPoint;
        Point _HeadPoint;

        public Point Head
        {
            get { return _HeadPoint; }
            set
            {
                // A no-change guard, so InvalidateScaling runs only when the point actually moves;
                // the Tail and Mirror setters do the same.
                if (_HeadPoint == value)
                    return;
                _HeadPoint = value;
                InvalidateScaling();
            }
        }

        /// <summary>
        /// Holds the value computed by the last CalculateScalingValues call.
        /// </summary>
        public bool Inverted { get { return _Inverted; } }

        public bool Mirror
        {
            get { return _Mirror; }
            set
            {
                if (_Mirror == value)
                    return;
                _Mirror = value;
                InvalidateScaling();
            }
        }

        /// <summary>
        /// Hidden from editor completion; it reports the row chosen by the most recent
        /// GetArrowPointArray call.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public int RangeIndex
        {
            get { return _RangeIndex; }
        }

        public Point Tail
        {
            get { return _TailPoint; }
            set
            {
                if (_TailPoint == value)
                    return;
                _TailPoint = value;
                InvalidateScaling();
            }
        }



    }
}
