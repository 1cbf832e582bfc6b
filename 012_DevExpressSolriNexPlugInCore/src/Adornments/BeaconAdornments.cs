using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore.Adornments {
    /// <summary>
    /// A circle closing in on its frame's start point: it starts at the distance's radius and
    /// shrinks by a step each frame until it reaches the point.
    /// </summary>
    public class LocatorBeaconAdornment : AnimatedAdornment {
        const double DBL_StartRadius = 40;
        const int INT_CircleCorners = 32;
        readonly ColorProperty _Color;
        double _Radius = DBL_StartRadius;

        public LocatorBeaconAdornment(string feature, IElementFrame binding, Color color)
            : base(feature, binding) {
            _Color = RegisterProperty("Color", new ColorProperty(color)) as ColorProperty;
        }
        protected override double Distance {
            get { return DBL_StartRadius; }
        }
        public override bool RedrawFrame() {
            if (_Radius <= 0)
                return false;
            _Radius = Math.Max(0, _Radius - Step);
            return true;
        }
        public override void Render(IDrawingSurface context) {
            Point center = CalculateGeometry().ToLocation().StartRect.TopLeft;
            List<Point> circle = new List<Point>();
            for (int i = 0; i < INT_CircleCorners; i++) {
                double angle = 2 * Math.PI * i / INT_CircleCorners;
                circle.Add(new Point(center.X + _Radius * Math.Cos(angle), center.Y + _Radius * Math.Sin(angle)));
            }
            context.DrawPolygon(null, _Color, 2, circle);
        }
    }

    /// <summary>
    /// Corner marks around the rectangle from its frame's start to its end: they start the
    /// distance away from each corner and close in by a step each frame.
    /// </summary>
    public class CornerBeaconAdornment : AnimatedAdornment {
        const double DBL_Arm = 8;
        const double DBL_Thickness = 2;
        readonly ColorProperty _Color;
        readonly double _Distance;
        double _Offset;

        public CornerBeaconAdornment(string feature, IElementFrame binding, double distance, Color color)
            : base(feature, binding) {
            _Distance = distance;
            _Offset = distance;
            _Color = RegisterProperty("Color", new ColorProperty(color)) as ColorProperty;
        }
        protected override double Distance {
            get { return _Distance; }
        }
        public override bool RedrawFrame() {
            if (_Offset <= 0)
                return false;
            _Offset = Math.Max(0, _Offset - Step);
            return true;
        }
        public override void Render(IDrawingSurface context) {
            ElementFrameGeometry geometry = CalculateGeometry().ToLocation();
            Point topLeft = geometry.StartRect.TopLeft;
            Point bottomRight = geometry.EndRect.BottomLeft;
            double left = topLeft.X - _Offset, top = topLeft.Y - _Offset, right = bottomRight.X + _Offset, bottom = bottomRight.Y + _Offset;
            DrawCorner(context, CornerDirection.TopLeft, new Point(left, top));
            DrawCorner(context, CornerDirection.TopRight, new Point(right, top));
            DrawCorner(context, CornerDirection.BottomLeft, new Point(left, bottom));
            DrawCorner(context, CornerDirection.BottomRight, new Point(right, bottom));
        }
        void DrawCorner(IDrawingSurface context, CornerDirection direction, Point corner) {
            context.DrawSelectionBar(direction, _Color, new DoubleProperty(DBL_Thickness), new DoubleProperty(DBL_Arm), new DoubleProperty(DBL_Arm), new PointProperty(corner));
        }
    }
}
