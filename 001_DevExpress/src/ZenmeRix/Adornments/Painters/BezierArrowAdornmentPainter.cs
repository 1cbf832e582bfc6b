/*
 * Paints a curved arrow from one rectangle of an element frame's geometry to the other. Render
 * picks the two rectangles, swapping them when Inverted is set. CalculateStartAndStopPoints finds
 * where the arrow leaves and enters them, and CalculatePoints turns those ends into a cubic Bézier
 * shifted by the offset. PaintLine then draws the body and PaintCap the head. These steps hand
 * results on through the private point fields, so they must run in this order. Render also negates
 * _ControlPointRotation, and in one case _DeltaX, in place.
 */
using DX = DevExpress;
using DXC = DevExpress.ZenmeRix;
using DXA = DevExpress.ZenmeRix.Adornments;
using DXAP = DevExpress.ZenmeRix.Adornments.Painters;
using DXB = DevExpress.ZenmeRix.Base;
using DXBC = DevExpress.ZenmeRix.Base.Controls;
using DXBL = DevExpress.ZenmeRix.Base.Localization;
using DXBP = DevExpress.ZenmeRix.Base.Providers;
using DXBS = DevExpress.ZenmeRix.Base.Services;
using DXBSI = DevExpress.ZenmeRix.Base.Services.Implementation;
using DXCV = DevExpress.ZenmeRix.Controls.View;
using DXCP = DevExpress.ZenmeRix.Platform;
using DXCPD = DevExpress.ZenmeRix.Platform.Drawing;
using DXCPF = DevExpress.ZenmeRix.Platform.Forms;
using DXCSIF = DevExpress.ZenmeRix.Services.Implementation.Forms;
using DXCXT = DevExpress.ZenmeRix.Controls.XtraTreeList;
using DXP = DevExpress.SolriNex.Core;
using System;
using System.Collections.Generic; 

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public class BezierArrowAdornmentPainter : ViewAdornmentPainter
    {
        /// <summary>
        /// Angle in degrees by which each head wing is rotated either side of the shaft around the
        /// tip.
        /// </summary>
        private const double FLT_ArrowAngleOut = 22.0;
        /// <summary>
        /// Negative vertical amount given to Inflate on both rectangles before their centres and
        /// edge crossings are found.
        /// </summary>
        private const int INT_InnerVerticalBorder = -8; 
        double _PenWidth = 2.85;
        /// <summary>
        /// Head length is PenWidth times this; with the defaults 2.85 × 6.5 = 18.525.
        /// </summary>
        double _ArrowLengthMultiplier = 6.5;
        /// <summary>
        /// Degrees each control point is swung off the straight line; its sign sets which side the
        /// curve bows to.
        /// </summary>
        double _ControlPointRotation;
        DXCPD.Color _Color;
        DXCPD.Point _Start;
        DXCPD.Point _End;
        DXCPD.Point _StartControl;
        DXCPD.Point _EndControl;
        /// <summary>
        /// Where the body stops: half a head length back from _End towards _EndControl, so the pen
        /// ends under the head rather than at its tip.
        /// </summary>
        DXCPD.Point _ShortEnd;
        double _DeltaX;
        double _DeltaY;
        bool _Inverted;

        public BezierArrowAdornmentPainter(ViewElementFrameInfo viewInfo)
            : base(viewInfo)
        {
        }
        /// <summary>
        /// Finds where the segment from offset, spanning (run, rise), crosses y = yPos, requiring
        /// the crossing to lie on the segment in both axes. Example: offset (0,0), rise 4, run 8,
        /// yPos 2 gives deltaX 2·8/4 = 4, so point becomes (4,2). On false, point is left
        /// untouched.
        /// </summary>
        private bool FoundPointOnHorizontalLine(double yPos, DXCPD.Point offset, double rise, double run, ref DXCPD.Point point)
        {
            // Slope formula: tan A = 3/4 = rise/run

            // Returns false if rise = 0 (horizontal line), true if found
            bool result = false;
            double deltaY = yPos - ((double)offset.Y); // we know this distance...
            if (IsBetween(deltaY, 0, rise))
            {
                // Reached only when yPos equals offset.Y on a flat segment; returning here avoids
                // dividing by zero.
                if (rise == 0)
                    return false;
                double deltaX = deltaY * run / rise;
                if (IsBetween(deltaX, 0, run))
                {
                    point = new DXCPD.Point(offset.X + deltaX, offset.Y + deltaY);
                    result = true;
                }
            }
            return result;
        }
        /// <summary>
        /// Vertical-line counterpart, crossing x = xPos. It divides by run without a check, so
        /// callers must rule out run = 0 first, as GetIntersectingPoint does.
        /// </summary>
        private bool FoundPointOnVerticalLine(double xPos, DXCPD.Point offset, double rise, double run, ref DXCPD.Point point)
        {
            // Returns true if found
            bool result = false;
            double deltaX = xPos - ((double)offset.X); // we know this distance...
            if (IsBetween(deltaX, 0, run))
            {
                double deltaY = deltaX * (rise / run);
                if (IsBetween(deltaY, 0, rise))
                {
                    point = new DXCPD.Point(offset.X + deltaX, offset.Y + deltaY);
                    result = true;
                }
            }
            return result;
        }
        /// <summary>
        /// Tests the left, right, top and bottom edges in that fixed order and returns the first
        /// crossing lying on the segment and within that edge's span, so the result is the first
        /// match in that order; pt1 comes back when none matches. Example: rect 0..10 on both axes,
        /// pt1 (5,5), pt2 (25,15): the left edge gives deltaX −5, outside 0..20, and the right edge
        /// gives (10, 7.5).
        /// </summary>
        public DXCPD.Point GetIntersectingPoint(DXCPD.Rect rect, DXCPD.Point pt1, DXCPD.Point pt2)
        {
            // Returns Point containing closest rectangle/line-segment intersection point at or after startPoint

            // Slope formula: tan A = 3/4 = rise/run
            double rise = ((double)pt2.Y) - ((double)pt1.Y);
            double run = ((double)pt2.X) - ((double)pt1.X);
            // A vertical segment has no slope for the edge helpers, so the top edge is used when
            // it lies between the two Y values, otherwise the bottom.
            if (run == 0)
            {
                // Vertical Line case
                if (IsBetween(rect.Top, pt1.Y, pt2.Y))
                    return new DXCPD.Point(pt1.X, rect.Top);
                return new DXCPD.Point(pt1.X, rect.Bottom);
            }

            DXCPD.Point contactPoint = DXCPD.Point.Zero;
            if (FoundPointOnVerticalLine(rect.Left, pt1, rise, run, ref contactPoint))
                if (IsBetween(contactPoint.Y, rect.Top, rect.Bottom))
                    return contactPoint;
            if (FoundPointOnVerticalLine(rect.Right, pt1, rise, run, ref contactPoint))
                if (IsBetween(contactPoint.Y, rect.Top, rect.Bottom))
                    return contactPoint;
            if (FoundPointOnHorizontalLine(rect.Top, pt1, rise, run, ref contactPoint))
                if (IsBetween(contactPoint.X, rect.Left, rect.Right))
                    return contactPoint;
            if (FoundPointOnHorizontalLine(rect.Bottom, pt1, rise, run, ref contactPoint))
                if (IsBetween(contactPoint.X, rect.Left, rect.Right))
                    return contactPoint;

            return pt1; // if we didn't find a point in 4 test above
        }

        /// <summary>
        /// Moves |distance| from startPoint along the line to targetPoint: towards it for positive
        /// distance, away for negative, since the sign flips distX and distY. The sign checks below
        /// then align each component with them. Example: start (0,0), target (3,4), distance 10:
        /// deltaY = 10 / √(9/16 + 1) = 8, and deltaX = 8·3/4 = 6, giving (6,8). Zero distance
        /// returns startPoint.
        /// </summary>
        public DXCPD.Point MovePointTo(DXCPD.Point startPoint, DXCPD.Point targetPoint, double distance)
        {
            double deltaX, deltaY;
            double distX, distY;

            int sign = Math.Sign(distance);
            distX = (((double)targetPoint.X) - ((double)startPoint.X)) * sign;
            distY = (((double)targetPoint.Y) - ((double)startPoint.Y)) * sign;


            if (distY == 0)
            {
                deltaY = 0;
                deltaX = distance;
            }
            else
            {
                deltaY = (double)(distance / Math.Sqrt((distX * distX / (distY * distY)) + 1));
                deltaX = deltaY * distX / distY;
            }

            if (Math.Sign(distX) != Math.Sign(deltaX))
                deltaX = -deltaX;

            if (Math.Sign(distY) != Math.Sign(deltaY))
                deltaY = -deltaY;

            return new DXCPD.Point(((double)startPoint.X) + deltaX, ((double)startPoint.Y) + deltaY);
        }
        /// <summary>
        /// Negating the angle here, together with the matrix below, turns positive angles from +X
        /// towards +Y, which appears clockwise when Y grows downward. Sine and cosine are rounded
        /// to float precision. Example: pivot (0,0), point (10,0), 90° gives about (0,10).
        /// </summary>
        public DXCPD.Point RotatePoint(DXCPD.Point pivot, DXCPD.Point point, double deltaRotation)
        {
            // Rotates point r degrees around pivot
            double dblX1, dblY1, cosTheta, sinTheta;

            // Convert to radians
            double theta = (((double)deltaRotation) * Math.PI / -180.0);

            sinTheta = (float)Math.Sin(theta);
            cosTheta = (float)Math.Cos(theta);

            DXCPD.Point worker = point;
            dblX1 = (double)worker.X;
            dblY1 = (double)worker.Y;

            double x = (((dblX1 - (double)pivot.X) * cosTheta + (dblY1 - (double)pivot.Y) * sinTheta));
            double y = (((-(dblX1 - (double)pivot.X) * sinTheta + (dblY1 - (double)pivot.Y) * cosTheta)));

            // Shift before returning
            double resultX = ((x) + (double)pivot.X);
            double resultY = ((y) + (double)pivot.Y);

            return new DXCPD.Point(resultX, resultY);
        }
        public static DXCPD.Point GetCenterPoint(DXCPD.Rect rect)
        {
            return new DXCPD.Point(rect.X + (rect.Width / 2), rect.Y + (rect.Height / 2));
        }
        public static bool IsBetween(double testValue, double value1, double value2)
        {
            double minValue = Math.Min(value1, value2);
            double maxValue = Math.Max(value1, value2);
            return (testValue >= minValue && testValue <= maxValue);
        }

        /// <summary>
        /// The base point, length back from endPoint towards controlPoint, is rotated ±angleOut
        /// about endPoint to give the two wings; centerCap at 0.7·length forms the notch between
        /// them.
        /// </summary>
        private AdornmentGraphicsPath GetArrowCapPath(DXCPD.Point endPoint, DXCPD.Point controlPoint, double length, double angleOut)
        {
            DXCPD.Point arrowTip = MovePointTo(endPoint, controlPoint, length);
            DXCPD.Point centerCap = MovePointTo(endPoint, controlPoint, length * .7f);

            DXCPD.Point arrowPoint1 = RotatePoint(endPoint, arrowTip, -angleOut);
            DXCPD.Point arrowPoint2 = RotatePoint(endPoint, arrowTip, angleOut);

            // Ten points are one start point plus three cubic segments (tip→wing1, wing1→notch,
            // notch→wing2), each with control points equal to its ends, so every edge is straight.
            DXCPD.Point[] bezierPoints = new DXCPD.Point[10] { endPoint, endPoint, arrowPoint1, arrowPoint1, arrowPoint1, centerCap, centerCap, centerCap, arrowPoint2, arrowPoint2 };

            AdornmentGraphicsPath result = new AdornmentGraphicsPath();
            result.AddBeziers(bezierPoints);
            return result;
        }

        /// <summary>
        /// Each end is found by aiming from one rectangle's centre at the other centre rotated
        /// about it, then clipping that line at the rectangle's edge. This way the arrow leaves and
        /// enters at angles matching the bow.
        /// </summary>
        private void CalculateStartAndStopPoints(DXCPD.Rect startRect, DXCPD.Rect endRect)
        {
            startRect.Inflate(0, INT_InnerVerticalBorder);
            endRect.Inflate(0, INT_InnerVerticalBorder);

            DXCPD.Point center1 = GetCenterPoint(startRect);
            DXCPD.Point center2 = GetCenterPoint(endRect);

            // Manipulate the control point direction based on the arrow end
            if (center1.X <= center2.X)
                _ControlPointRotation = -_ControlPointRotation;

            if (center1.Y <= center2.Y)
            {
                if (center1.X > center2.X)
                    _DeltaX = -_DeltaX;
            }


            DXCPD.Point controlPoint1 = RotatePoint(center1, center2, _ControlPointRotation);
            // Rotating the opposite way about the end centre makes both ends bend towards the same
            // side, like an arc.
            DXCPD.Point controlPoint2 = RotatePoint(center2, center1, -_ControlPointRotation);

            _Start = GetIntersectingPoint(startRect, center1, controlPoint1);
            _End = GetIntersectingPoint(endRect, controlPoint2, center2);
        }

        /// <summary>
        /// Each control point starts one third along the straight line from its own end, then is
        /// rotated about that end by +rotation at the start and −rotation at the end. Example:
        /// _Start (0,0) and _End (90,0) give controls (30,0) and (60,0) before rotation. With
        /// default pen values, _ShortEnd lies 9.2625 back from _End.
        /// </summary>
        private void CalculatePoints()
        {
            double deltaRotation = _ControlPointRotation;

            double arrowHeadLength = _PenWidth * _ArrowLengthMultiplier;

            // Calculate first control point
            _StartControl =
                new DXCPD.Point(
                    (double)_Start.X + ((_End.X - _Start.X) / 3),
                    (double)_Start.Y + ((_End.Y - _Start.Y) / 3));
            _StartControl = RotatePoint(_Start, _StartControl, deltaRotation);

            // Calculate second control point
            _EndControl =
                new DXCPD.Point(
                    (double)_End.X - ((_End.X - _Start.X) / 3),
                    (double)_End.Y - ((_End.Y - _Start.Y) / 3));
            _EndControl = RotatePoint(_End, _EndControl, -deltaRotation);

            // Move the last internal point closer to the end
            _ShortEnd = MovePointTo(_End, _EndControl, arrowHeadLength / 2);

            // Manipulate for offset (shadow)
            _Start = _Start.Offset(_DeltaX, _DeltaY);
            _StartControl = _StartControl.Offset(_DeltaX, _DeltaY);
            _EndControl = _EndControl.Offset(_DeltaX, _DeltaY);
            _ShortEnd = _ShortEnd.Offset(_DeltaX, _DeltaY);
            // _End is shifted too, so PaintCap, which reads _End and _EndControl, draws the head
            // in the same displaced position as the body.
            _End = _End.Offset(_DeltaX, _DeltaY);
        }

        /// <summary>
        /// One cubic Bézier from _Start to _ShortEnd, drawn at PenWidth.
        /// </summary>
        private void PaintLine(DXCPD.IDrawingSurface context)
        {
            List<DXCPD.Point> lineBezierPoints = new List<DXCPD.Point>();
            lineBezierPoints.Add(_Start);
            lineBezierPoints.Add(_StartControl);
            lineBezierPoints.Add(_EndControl);
            lineBezierPoints.Add(_ShortEnd);
            context.DrawBezierLine(new DXCPD.ColorProperty(_Color), lineBezierPoints, _PenWidth);
        }

        /// <summary>
        /// Draws each segment of the cap path with its own DrawBezier call, passing _Color for both
        /// colour arguments.
        /// </summary>
        private void PaintCap(DXCPD.IDrawingSurface context)
        {
            double arrowHeadLength = _PenWidth * _ArrowLengthMultiplier;

            // Create the path to be drawn
            AdornmentGraphicsPath capPath = GetArrowCapPath(_End, _EndControl, arrowHeadLength, FLT_ArrowAngleOut);

            // No arrow cap
            if (capPath == null)
                return;

            foreach (AdornmentBezierPoints bmp in capPath.Beziers)
            {
                context.DrawBezier(
                    new DXCPD.ColorProperty(_Color),
                    new DXCPD.ColorProperty(_Color),
                    bmp.Points);
            }
        }
        /// <summary>
        /// Recomputes everything on each call, and draws the body before the head so the head
        /// paints over it.
        /// </summary>
        public override void Render(DXCPD.IDrawingSurface context)
        {
            ElementFrameGeometry geometry = ViewInfo.ElementFrameGeometry;
            geometry = geometry.ToLocation();

            DXCPD.Rect rect1 = Inverted ? geometry.EndRect : geometry.StartRect;
            DXCPD.Rect rect2 = Inverted ? geometry.StartRect : geometry.EndRect;

            CalculateStartAndStopPoints(rect1, rect2);
            CalculatePoints();
            PaintLine(context);
            PaintCap(context);
        }

        public void SetOffset(int deltaX, int deltaY)
        {
            _DeltaX = deltaX;
            _DeltaY = deltaY;
        }
        public double ArrowLengthMultiplier
        {
            get { return _ArrowLengthMultiplier; }
            set { _ArrowLengthMultiplier = value; }
        }
        public DXCPD.Color Color
        {
            get { return _Color; }
            set { _Color = value; }
        }
        /// <summary>
        /// Render may negate this, so reading it back after a render can give the opposite sign.
        /// </summary>
        public double ControlPointRotation
        {
            get { return _ControlPointRotation; }
            set { _ControlPointRotation = value; }
        }
        /// <summary>
        /// Overwritten by every Render, so a value set here beforehand does not affect drawing.
        /// </summary>
        public DXCPD.Point Start
        {
            get { return _Start; }
            set { _Start = value; }
        }
        public DXCPD.Point End
        {
            get { return _End; }
            set { _End = value; }
        }
        public double PenWidth
        {
            get { return _PenWidth; }
            set { _PenWidth = value; }
        }
        public bool Inverted
        {
            get { return _Inverted; }
            set { _Inverted = value; }
        }
    }
}
