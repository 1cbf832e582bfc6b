/*
 * Draws the target picker marker on a text view as an arrow polygon at the left of the bound frame
 * and a horizontal line to its right, in shades of red. Render recomputes the frame geometry on
 * every call. It rebuilds the arrow points, derives _Bounds from the frame, then draws the arrow
 * and the line relative to _Bounds.
 */
namespace DevExpress.SolriNex.PlugInCore {
	using DevExpress.ZenmeRix.Adornments;
    using DevExpress.ZenmeRix.Platform.Drawing;
	
    public class TargetPickerTextViewAdornment : VisualObjectAdornment {
        private  Color _LineColor;
        private  Color _ArrowFillColor;
        private  Color _ArrowLineColor;
        private  int _ArrowWidth;
        private  int _ArrowHeight;
        private  int _ArrowInner;
        private  int _Margin;
        private  Point[] _ArrowPoints;
        private  float _Border;
        private  Rect _Bounds;
        public TargetPickerTextViewAdornment(string feature, IElementFrame binding)
            : base(feature, binding) {
            _LineColor = Colors.Red;
            // The arrow fill is mostly transparent, alpha 30 of 255, and its outline mostly opaque
            // at 200.
            _ArrowFillColor = Color.FromArgb(30, Colors.Red);
            _ArrowLineColor = Color.FromArgb(200, Colors.Red);
            _ArrowWidth = 30;
            _ArrowHeight = 20;
            _ArrowInner = 10;
            _Margin = 5;
            _Border = 3.0f;
        }
        // Private
        Point GetArrowLocation(Rect rect) {
            double x = _Bounds.Left;
            double y = rect.Top + rect.Height / 2.0 - _ArrowHeight / 2.0;
            return new Point(x, y);
        }
        /// <summary>
        /// The line begins past the arrow plus margin, 30 + 5 = 35 pixels in, and CalcLineWidth
        /// shortens it by the same amount so it still ends at the rect's right edge.
        /// </summary>
        double CalcLineStart(Rect rect) {
            return rect.X + _ArrowWidth + _Margin;
        }
        double CalcLineWidth(Rect rect) {
            return rect.Width - _ArrowWidth - _Margin;
        }
        // Protected
        protected void LoadArrowPoints(int width, int height, int inner) {
            _ArrowPoints = new Point[4];
            _ArrowPoints[0] = new Point(0, 0);
            _ArrowPoints[1] = new Point(width, height / 2.0f);
            _ArrowPoints[2] = new Point(0, height);
            _ArrowPoints[3] = new Point(inner, height / 2.0f);
        }
        /// <summary>
        /// Offsets the stored points in place, so they must be reloaded before each call or the
        /// arrow drifts; Render reloads them every time.
        /// </summary>
        protected void DrawArrow(IDrawingSurface g, Point p) {
            for (int i = 0; i < _ArrowPoints.Length; i++)
                _ArrowPoints[i] = _ArrowPoints[i].Offset(p);
            g.DrawPolygon(_ArrowFillColor, _ArrowLineColor, _ArrowPoints);
        }
        /// <summary>
        /// Draws the main line across the vertical middle of _Bounds from start to start + length -
        /// 1, plus two short strokes of length border, one up from the start and one down from the
        /// end.
        /// </summary>
        protected void DrawLine(IDrawingSurface g, double start, double length, double border) {
            double y = _Bounds.Top + _Bounds.Height / 2.0;
            double start_x = start;
            double end_x = start + length - 1.0;
            Point p_start = new Point(start_x, y);
            Point p_end = new Point(end_x, y);
            Point p_start_n = new Point(start_x, y - border);
            Point p_end_s = new Point(end_x, y + border);
            g.DrawLine(_LineColor, p_start, p_end);
            g.DrawLine(_LineColor, p_start_n, p_start);
            g.DrawLine(_LineColor, p_end_s, p_end);
        }
        public override void Render(IDrawingSurface context) {
            ElementFrameGeometry g = CalculateGeometry();
            // Has to run before DrawArrow, because DrawArrow shifts the points it finds in the
            // array.
            LoadArrowPoints(_ArrowWidth, _ArrowHeight, _ArrowInner);
            g = g.ToLocation();
            CalculateBounds(g.Bounds);
            // Render
            // Arrow
            Point p_arrow = GetArrowLocation(_Bounds);
            DrawArrow(context, p_arrow);
            // Line
            double l_start = CalcLineStart(_Bounds);
            double l_width = CalcLineWidth(_Bounds);
            DrawLine(context, l_start, l_width, _Border);
        }
        /// <summary>
        /// Widens the frame leftward to make room for the arrow and lifts it by half the frame
        /// height. Left moves by -(30 + 5) + 3 = -32 and height becomes 22. Width runs from the
        /// shifted left to the frame's right, so the line spans from the frame's left + 3 to one
        /// pixel short of its right edge.
        /// </summary>
        void CalculateBounds(Rect rect) {
            Point p_start = rect.TopLeft;
            Point p_end = rect.BottomRight;
            double left = -(_ArrowWidth + _Margin) + 3;
            double top = - rect.Height / 2.0;
            p_start = p_start.Offset(left, top);
            Size size = new Size(p_end.X - p_start.X, _ArrowHeight + 2);
            _Bounds = new Rect(p_start, size);
        }
    }
}
