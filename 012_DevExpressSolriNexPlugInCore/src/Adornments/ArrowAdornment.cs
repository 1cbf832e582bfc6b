/*
 * Draws an arrow at a movable point and animates it along the line between the top-left corners of
 * the bound frame's start and end rects. Below 180 degrees the arrow starts at the end rect and
 * moves toward the start rect; otherwise it moves the other way. On the first frame the direction
 * and the remaining per-axis distances are cached. Each RedrawFrame scales that direction by the
 * base Step, lets HasDistance clip the step to what remains, and shifts the start point property.
 * Render then draws the arrow at the shifted point.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore.Adornments
{
    public class ArrowAdornment : AnimatedAdornment, IVisualObjectSize, IBackgroundRenderedObject
    {
        ConvertablePointProperty _StartPoint;
        private DoubleProperty _SideLength;
        private ColorProperty _FillColor;
        private ColorProperty _BorderColor;
        private double _StepX;
        private double _StepY;
        private double _MaxDistance;
        private double _DistanceY;
        private double _DistanceX;
        private double _Angle;
        private double _FillColorOpacity = 0.5;
        private double _BorderColorOpacity = 0.5;

        private string _StartPointName = "StartPointName";
        private string _SideLengthName = "SideLengthName";
        private string _FillColorName = "FillColorName";
        private string _BorderColorName = "BorderColorName";


        public ArrowAdornment(string feature, IElementFrame binding, double sideLength, Color borderColor, Color fillColor, double fillColorOpacty, double borderColorOpacity, double angle)
            : base(feature, binding)
        {
            // Only one full turn is removed, so 370 becomes 10.
            if (angle >= 360)
                angle -= 360;
            _Angle = angle;
            _FillColorOpacity = fillColorOpacty;
            _BorderColorOpacity = borderColorOpacity;
            _BorderColor = RegisterProperty(_BorderColorName, new ColorProperty(borderColor)) as ColorProperty;
            _FillColor = RegisterProperty(_FillColorName, new ColorProperty(fillColor)) as ColorProperty;
            // Registered after _Angle is set, because GetStartPoint chooses its corner by the
            // angle.
            _StartPoint = RegisterProperty(_StartPointName, new ConvertablePointProperty(GetStartPoint())) as ConvertablePointProperty;
            _SideLength = RegisterProperty(_SideLengthName, new DoubleProperty(sideLength)) as DoubleProperty;
        }

        
        /// <summary>
        /// Picks the end rect's corner for angles below 180 and the start rect's corner otherwise.
        /// GetEndPoint picks the opposite corner, so the two methods always span the same segment.
        /// </summary>
        private Point GetStartPoint()
        {
            ElementFrameGeometry geometry = CalculateGeometry();
            geometry = geometry.ToLocation();
            if (_Angle < 180)
                return geometry.EndRect.TopLeft;

            return geometry.StartRect.TopLeft;
        }

        private Point GetEndPoint()
        {
            ElementFrameGeometry geometry = CalculateGeometry();
            geometry = geometry.ToLocation();
            if (_Angle < 180)
                return geometry.StartRect.TopLeft;

            return geometry.EndRect.TopLeft;
        }

        /// <summary>
        /// Straight-line length between the two corners. A 30 by 40 offset gives 50, which the base
        /// Step divides by the frame count.
        /// </summary>
        protected override double Distance
        {
            get
            {
                Point startPoint = GetStartPoint();
                Point endPoint = GetEndPoint();
                double deltaX = endPoint.X - startPoint.X;
                double deltaY = endPoint.Y - startPoint.Y;
                return Math.Sqrt(deltaX * deltaX + deltaY * deltaY);
            }
        }

        /// <summary>
        /// Runs its body only while both cached steps are still zero. Dividing by the larger
        /// absolute delta gives the dominant axis a length of 1: deltas of -30 and 40 give steps of
        /// -0.75 and 1. The absolute deltas become the remaining distances that HasDistance counts
        /// down.
        /// </summary>
        private void SetStepsIfNeeded()
        {
            if (_StepX != 0 || _StepY != 0)
                return;
            Point startPoint = GetStartPoint();
            Point endPoint = GetEndPoint();
            double deltaX = endPoint.X - startPoint.X;
            double deltaY = endPoint.Y - startPoint.Y;
            double maxDelta = Math.Max(Math.Abs(deltaX), Math.Abs(deltaY));
            _StepX = deltaX / maxDelta;
            _StepY = deltaY / maxDelta;
            _DistanceX = Math.Abs(deltaX);
            _DistanceY = Math.Abs(deltaY);
            _MaxDistance = Math.Max(_DistanceX, _DistanceY);
        }

        /// <summary>
        /// Scales the cached direction by Step. With a distance of 50 over 24 frames, the dominant
        /// axis moves about 2.08 per frame.
        /// </summary>
        void GetSteps(out double stepX, out double stepY)
        {
            SetStepsIfNeeded();
            stepX = _StepX * Step;
            stepY = _StepY * Step;
        }

        /// <summary>
        /// Decides whether the point moves this frame and counts the remaining distance down. If
        /// both remaining distances fit inside this step, the step is clipped to exactly what
        /// remains, keeping its sign, so the arrow lands on the end point. Example: with 1.5 and 2
        /// remaining and steps of 1.5 and 2, both distances are zeroed and true is returned. On the
        /// next call both go negative and false ends the animation.
        /// </summary>
        bool HasDistance(ref double stepX, ref double stepY)
        {

            double absStepX = Math.Abs(stepX);
            double absStepY = Math.Abs(stepY);


            if (_DistanceX > 0 || _DistanceY > 0)
                if (_DistanceX <= absStepX && _DistanceY <= absStepY)
                {
                    if (stepX < 0)
                        stepX = -_DistanceX;
                    else
                        stepX = _DistanceX;
                    if (stepY < 0)
                        stepY = -_DistanceY;
                    else
                        stepY = _DistanceY;
                    _DistanceX = 0;
                    _DistanceY = 0;
                    return true;
                }

            _DistanceX -= absStepX;
            _DistanceY -= absStepY;
            if (_DistanceX > 0 || _DistanceY > 0)
                return true;
            return false;
        }

        /// <summary>
        /// Draws at the current _StartPoint, which RedrawFrame has been moving, not at a corner of
        /// the geometry.
        /// </summary>
        public override void Render(IDrawingSurface context) {
            ElementFrameGeometry geometry = CalculateGeometry();
            geometry = geometry.ToLocation();
            context.DrawArrow(_FillColor, _BorderColor, _FillColorOpacity, _BorderColorOpacity, _StartPoint, SideLength, _Angle);
        }

        public override bool RedrawFrame()
        {
            double stepX;
            double stepY;
            GetSteps(out stepX, out stepY);
            if (!HasDistance(ref stepX, ref stepY))
                return false;
            // Moves the registered point property, so the next Render draws the arrow at the new
            // position.
            _StartPoint.ChangeCoordinates(stepX, stepY);
            return true;
        }

        #region IImageGenerator Members

        public Image GetImageFromRect(Rect rect)
        {
            // Without an assigned View there is nothing to capture.
            if (View == null)
                return null;
            return View.GetTextViewImage(rect);
        }

        public object Graphics
        {
            get
            {
                // Only a GDI text view exposes a graphics object; any other view yields null.
                IGdiTextView textView = View as IGdiTextView;
                if (textView == null)
                    return null;
                return textView.Graphics;
            }
        }

        public TextView View { get; set; }

        #endregion

        #region Properties

        public Point StartPoint
        {
            // Goes through the property store by name, so it reads and writes the same entry that
            // _StartPoint holds.
            get { return (Point)GetValue(_StartPointName); }
            set { SetValue(_StartPointName, value); }
        }

        public double SideLength
        {
            get { return (double)GetValue(_SideLengthName); }
            set { SetValue(_SideLengthName, value); }
        }

        #endregion

        #region IVisualObjectSize Members

        public int ClientHeight
        {
            // Reads View directly, so View must be assigned before the size is queried.
            get { return View.Height; }
        }

        public int ClientWidth
        {
            get { return View.Width; }
        }

        #endregion
    }
}
