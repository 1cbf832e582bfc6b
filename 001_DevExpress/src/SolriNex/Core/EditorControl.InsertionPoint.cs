/*
 * Draws an insertion marker in the editor: a filled arrow followed by a horizontal line with short
 * end ticks across a span of one text line. Each Paint overload first fixes the marker rectangle
 * in _Bounds, either from a TextView line and two character offsets or from a rectangle the caller
 * passes in. The helpers then read that rectangle, so the bounds must be set before anything is
 * drawn. The arrow outline is kept as point and type arrays, rebuilt whenever a shape size
 * changes, and copied into a fresh translated GraphicsPath on every paint. Colours and opacities
 * are plain fields read at paint time.
 */
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.Win32;
using System.ComponentModel;
using DevExpress.SolriNex.VisualStudio;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Holds the marker's look and its last computed rectangle; one instance can be painted
    /// repeatedly, and each paint overwrites Bounds.
    /// </summary>
    public class InsertionPoint
    {
        private Color _LineColor;
        private Color _ArrowFillColor;
        private Color _ArrowLineColor;
        /// <summary>
        /// Used as the alpha in Color.FromArgb, so it must stay within 0–255 or painting throws;
        /// the setter does not check the range.
        /// </summary>
        private int _ArrowFillOpacity;
        /// <summary>
        /// Alpha for the line pen, with the same 0–255 limit as the fill opacity.
        /// </summary>
        private int _LineOpacity;
        private int _ArrowWidth;
        private int _ArrowHeight;
        /// <summary>
        /// X position of the notch point at half height; values between 0 and the arrow width give
        /// the back edge a notch.
        /// </summary>
        private int _ArrowInner;
        private int _Margin; // the margin between arrow and line
        /// <summary>
        /// The outline in local coordinates with its origin at the arrow's top-left corner; it is
        /// shifted into place only when a path is created.
        /// </summary>
        private PointF[] _ArrowPoints;
        /// <summary>
        /// Parallel to _ArrowPoints: one GraphicsPath point type per point, so both arrays must
        /// keep the same length.
        /// </summary>
        private byte[] _ArrowPointTypes;
        /// <summary>
        /// Pixel length of each vertical tick at the two ends of the line.
        /// </summary>
        private float _Border;
        /// <summary>
        /// Written by CalculateBounds and by Paint(Graphics, Rectangle); GetArrowLocation and
        /// DrawLine read it through Bounds.
        /// </summary>
        private Rectangle _Bounds;

        public InsertionPoint()
        {
            Initialize();
        }

        /// <summary>
        /// The line starts after the arrow and the margin, e.g. rect.X 100 with defaults 30 and 5
        /// gives 135.
        /// </summary>
        private int CalcLineStart(Rectangle rect)
        {
            return rect.X + ArrowWidth + _Margin;
        }
        /// <summary>
        /// Shrinks the width by the same amount the start moved, so the line ends at rect.Right -
        /// 1: width 200 gives 165, and DrawLine ends at 135 + 165 - 1 = 299.
        /// </summary>
        private int CalcLineWidth(Rectangle rect)
        {
            return rect.Width - ArrowWidth - _Margin;
        }
        /// <summary>
        /// X comes from Bounds rather than rect, so Bounds must already be set; Y centres the arrow
        /// vertically, e.g. Top 50, Height 22, ArrowHeight 20 gives 50 + 11 - 10 = 51.
        /// </summary>
        private Point GetArrowLocation(Rectangle rect)
        {
            int x = Bounds.Left;
            int y = (int)(rect.Top + (rect.Height / 2.0) - (ArrowHeight / 2.0));
            Point point = new Point(x, y);
            return point;
        }
        /// <summary>
        /// Lets CalculateBounds accept the two offsets in either order.
        /// </summary>
        private static void Swap(ref int first, ref int second)
        {
            int temp = first;
            first = second;
            second = temp;
        }

        /// <summary>
        /// Resets every setting to its default (red, fill alpha 30, line alpha 200, a 30×20 arrow
        /// with notch 10, margin 5, tick 3); the defaults match the DefaultValue attributes on the
        /// size properties.
        /// </summary>
        protected void Initialize()
        {
            _LineColor = Color.Red;
            _ArrowFillColor = Color.Red;
            _ArrowLineColor = Color.Red;
            _ArrowFillOpacity = 30;
            _LineOpacity = 200;
            _ArrowWidth = 30;
            _ArrowHeight = 20;
            _ArrowInner = 10;
            _Margin = 5;
            _Border = 3;
            // The arrow outline is built here from these starting sizes and rebuilt when a size changes.
            LoadArrowPoints(_ArrowWidth, _ArrowHeight, _ArrowInner);
        }
        /// <summary>
        /// With the defaults the four points are (0,0), the tip (30,10), (0,20) and the notch
        /// (10,10), traced clockwise from top-left.
        /// </summary>
        protected void LoadArrowPoints(int width, int height, int inner)
        {
            _ArrowPoints = new PointF[4];
            _ArrowPoints[0] = new PointF(0, 0);
            _ArrowPoints[1] = new PointF(width, (float)(height / 2.0));
            _ArrowPoints[2] = new PointF(0, height);
            _ArrowPoints[3] = new PointF(inner, (float)(height / 2.0));

            _ArrowPointTypes = new byte[_ArrowPoints.Length];
            for (int i = 0; i < _ArrowPoints.Length; i++)
            {
                // The first point starts the figure, the middle ones are straight segments, and
                // the last also closes the subpath back to (0,0).
                if (i == 0)
                    _ArrowPointTypes[i] = (byte)PathPointType.Start;
                else if (i == _ArrowPoints.Length - 1)
                    _ArrowPointTypes[i] = (byte)(PathPointType.CloseSubpath | PathPointType.Line);
                else
                    _ArrowPointTypes[i] = (byte)PathPointType.Line;
            }
        }
        /// <summary>
        /// Returns a new path that the caller owns and must dispose, as DrawArrow does; the cached
        /// arrays themselves are never moved.
        /// </summary>
        protected GraphicsPath CreateArrowPath(Point p)
        {
            GraphicsPath path = new GraphicsPath(_ArrowPoints, _ArrowPointTypes);
            // The matrix only moves the copy by p; it is disposed once the path has been
            // transformed.
            using (Matrix m = new Matrix())
            {
                m.Translate(p.X, p.Y);
                path.Transform(m);
            }
            return path;
        }
        /// <summary>
        /// Switches to anti-aliasing just for the arrow and then restores the caller's mode, so
        /// later drawing on the same Graphics keeps its own smoothing.
        /// </summary>
        protected void DrawArrow(Graphics g, Point p, int opacity)
        {
            SmoothingMode old = g.SmoothingMode;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (GraphicsPath path = CreateArrowPath(p))
            {
                // The fill takes the given alpha, while the 1-pixel outline uses ArrowLineColor as
                // it stands.
                using (Brush br = new SolidBrush(Color.FromArgb(opacity, ArrowFillColor)))
                    g.FillPath(br, path);
                using (Pen p1 = new Pen(ArrowLineColor, 1))
                    g.DrawPath(p1, path);
            }
            g.SmoothingMode = old;
        }
        /// <summary>
        /// Draws on the vertical middle of Bounds, using integer division: Top 50 with Height 22
        /// gives y 61.
        /// </summary>
        protected void DrawLine(Graphics g, int start, int length, float border, int opacity)
        {
            using (Pen p = new Pen(Color.FromArgb(opacity, _LineColor), 1))
            {
                float y = Bounds.Top + (Bounds.Height / 2);
                float x1 = start;
                float x2 = start + length - 1;
                PointF leftPoint = new PointF(x1, y);
                PointF rightPoint = new PointF(x2, y);
                PointF leftPointTop = new PointF(x1, y - border);
                PointF rightPointBottom = new PointF(x2, y + border);
                // Besides the main line, draws a tick upward at the left end and a tick downward
                // at the right end, each border pixels long.
                g.DrawLine(p, leftPoint, rightPoint);
                g.DrawLine(p, leftPointTop, leftPoint);
                g.DrawLine(p, rightPointBottom, rightPoint);
            }
        }

        /// <summary>
        /// Turns a character range on one line into the marker rectangle; a null view returns
        /// Rectangle.Empty without storing anything.
        /// </summary>
        public Rectangle CalculateBounds(TextView view, int line, int startOffset, int endOffset)
        {
            if (view == null)
                return Rectangle.Empty;
            int start = startOffset;
            int end = endOffset;
            if (start > end)
                Swap(ref start, ref end);
            // GetPoint supplies pixel positions for the two offsets; both are later moved up by
            // half a line height.
            Point startPoint = view.GetPoint(line, start);
            Point endPoint = view.GetPoint(line, end);
            // Moves the start left so the arrow sits before the first character: with the defaults
            // this is -(30 + 5) + 3 = -32.
            int offsetX = -(_ArrowWidth + _Margin) + 3;
            int offsetY = -(view.LineHeight / 2);
            startPoint.Offset(offsetX, offsetY);
            endPoint.Offset(0, offsetY);
            // The width runs from the shifted start to the end point, e.g. start x 200 and end x
            // 300 give x 168 and width 132; the height is the arrow height plus 2.
            Size s = new Size(endPoint.X - startPoint.X, _ArrowHeight + 2);
            _Bounds = new Rectangle(startPoint, s);
            return _Bounds;
        }

        /// <summary>
        /// Bounds must be computed first because GetArrowLocation, CalcLineStart, CalcLineWidth and
        /// DrawLine all read them.
        /// </summary>
        public void Paint(EditorPaintEventArgs e, int line, int startOffset, int endOffset)
        {
            if (e == null)
                return;

            CalculateBounds(e.TextView, line, startOffset, endOffset);
            Point p = GetArrowLocation(Bounds);
            DrawArrow(e.Graphics, p, ArrowFillOpacity);
            int LinePixelStart = CalcLineStart(Bounds);
            int LinePixelLength = CalcLineWidth(Bounds);

            DrawLine(e.Graphics, LinePixelStart, LinePixelLength, _Border, LineOpacity);
        }
        /// <summary>
        /// Draws into a rectangle the caller chooses; a null Graphics or an empty rectangle draws
        /// nothing and leaves Bounds unchanged.
        /// </summary>
        public void Paint(Graphics g, Rectangle rect)
        {
            if (g == null || rect == Rectangle.Empty)
                return;
            // Stored before the helpers run, because they read Bounds rather than rect.
            _Bounds = rect;
            Point p = GetArrowLocation(rect);
            DrawArrow(g, p, ArrowFillOpacity);
            int LinePixelStart = CalcLineStart(Bounds);
            int LinePixelLength = CalcLineWidth(Bounds);

            DrawLine(g, LinePixelStart, LinePixelLength, _Border, LineOpacity);
        }

        public Rectangle Bounds
        {
            get { return _Bounds; }
        }
        /// <summary>
        /// The colour setters only store the value; the new colour shows on the next paint.
        /// </summary>
        public Color LineColor
        {
            get { return _LineColor; }
            set
            {
                if (_LineColor == value)
                    return;
                _LineColor = value;
            }
        }
        public Color ArrowFillColor
        {
            get { return _ArrowFillColor; }
            set
            {
                if (_ArrowFillColor == value)
                    return;
                _ArrowFillColor = value;
            }
        }
        public Color ArrowLineColor
        {
            get { return _ArrowLineColor; }
            set
            {
                if (_ArrowLineColor == value)
                    return;
                _ArrowLineColor = value;
            }
        }
        /// <summary>
        /// Changing any of the three shape sizes rebuilds the cached outline right away, so the
        /// next paint uses the new shape.
        /// </summary>
        [System.ComponentModel.DefaultValue(30)]
        public int ArrowWidth
        {
            get { return _ArrowWidth; }
            set
            {
                if (_ArrowWidth == value)
                    return;
                _ArrowWidth = value;
                LoadArrowPoints(_ArrowWidth, _ArrowHeight, _ArrowInner);
            }
        }
        [System.ComponentModel.DefaultValue(20)]
        public int ArrowHeight
        {
            get { return _ArrowHeight; }
            set
            {
                if (_ArrowHeight == value)
                    return;
                _ArrowHeight = value;
                LoadArrowPoints(_ArrowWidth, _ArrowHeight, _ArrowInner);
            }
        }
        [System.ComponentModel.DefaultValue(10)]
        public int ArrowInner
        {
            get { return _ArrowInner; }
            set
            {
                if (_ArrowInner == value)
                    return;
                _ArrowInner = value;
                LoadArrowPoints(_ArrowWidth, _ArrowHeight, _ArrowInner);
            }
        }
        /// <summary>
        /// No range check here; values outside 0–255 fail later, when FromArgb runs during a paint.
        /// </summary>
        public int ArrowFillOpacity
        {
            get { return _ArrowFillOpacity; }
            set
            {
                if (_ArrowFillOpacity == value)
                    return;
                _ArrowFillOpacity = value;
            }
        }
        public int LineOpacity
        {
            get { return _LineOpacity; }
            set
            {
                if (_LineOpacity == value)
                    return;
                _LineOpacity = value;
            }
        }
    }
}
