/*
 * Highlights a block of text with a polygon around the bound frame and pulses it. Each frame
 * raises the alpha channel from 10 by the integer Step until it reaches 35, then lowers it;
 * RedrawFrame returns false once the alpha falls below the step. The fill, border and
 * selection-bar colors share the base color, and each takes its alpha from that channel with its
 * own multiplier. A block whose start and end share a row, or one drawn as simple bars, becomes a
 * plain rectangle with a thick outline. Any other block becomes a stepped outline with corner
 * selection bars. Fill, outline and bars can each be turned off by the BlockHighlighterDrawing
 * settings.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Adornments.Bindings;

namespace DevExpress.SolriNex.PlugInCore.Adornments
{
    public class BlockHighlighterAdornment : AnimatedAdornment
    {
        private ColorProperty _Color;
        private ColorProperty _BorderColor;
        private ColorProperty _SelectionBarsColor;

        private BlockHighlighterDrawing _BlockHighlighterDrawing;
        private bool _WasPeak;
        private string _ColorName = "FillColorName";
        private string _BorderColorName = "BorderColorName";
        private string _SelectionBarsColorName = "SelectionBarsColorName";
        /// <summary>
        /// Peak alpha of the pulse. It also sets Distance and the caps in GetMax.
        /// </summary>
        private int _MaxAChannel = 35;
        /// <summary>
        /// Current alpha of the fill. It starts at 10 and is changed only by ChangeColor.
        /// </summary>
        private int _AChannel = 10;

        public BlockHighlighterAdornment(
            string feature
            , IElementFrame binding
            , Color color
            , BlockHighlighterDrawing blockHighlighterDrawing)
            : base(feature, binding)
        {
            _BlockHighlighterDrawing = blockHighlighterDrawing;
            // These starting alphas come from the drawing's opacities. Once the animation runs,
            // RedrawFrame replaces them.
            Color color1 = SetOpacity(blockHighlighterDrawing.ColorOpacity, color);
            _Color = RegisterProperty(_ColorName, new ColorProperty(color1)) as ColorProperty;
            Color color2 = SetOpacity(blockHighlighterDrawing.BorderOpacity, color);
            _BorderColor = RegisterProperty(_BorderColorName, new ColorProperty(color2)) as ColorProperty;
            _SelectionBarsColor = RegisterProperty(_SelectionBarsColorName, new ColorProperty(color2)) as ColorProperty;
        }

        /// <summary>
        /// Keeps the RGB of baseColor and sets alpha to opacity times 255, truncated: 0.5 gives
        /// 127.
        /// </summary>
        public static Color SetOpacity(double opacity, Color baseColor)
        {
            return Color.FromArgb((int)(255 * opacity), baseColor);
        }

        /// <summary>
        /// The border and bars use stronger multiples of the same alpha, so they stay more visible
        /// than the fill. Example: at alpha 20 the fill is 20, the border 32 and the bars 130.
        /// </summary>
        public override bool RedrawFrame()
        {
            if (!ChangeColor())
                return false;
            _Color.Value = Color.FromArgb(_AChannel, Color);
            _BorderColor.Value = Color.FromArgb(GetAChannel(1.6), Color);
            _SelectionBarsColor.Value = Color.FromArgb(GetAChannel(6.5), Color);
            return true;
        }

        /// <summary>
        /// Multiplies the current alpha by k and caps it at GetMax(k). Example: at alpha 36 with k
        /// 1.6, 57 is capped to 56, which is 35 times 1.6 truncated.
        /// </summary>
        private int GetAChannel(double k)
        {
            int value = (int)(_AChannel * k);
            int max = GetMax(k);
            if (value > max)
                return max;
            return value;
        }

        private int GetMax(double k)
        {
            // Never exceeds 255, the largest valid alpha.
            int max = (int)(_MaxAChannel * k);
            if (max > 255)
                return 255;
            return max;
        }

        /// <summary>
        /// With the default 24 frames, Distance 70 gives a step of 2. The alpha rises 10, 12, up to
        /// 36; from there it is at or above the peak, so every later call lowers it: 34, down to 2.
        /// The call that would reach 0 returns false. Once _WasPeak is set it never clears.
        /// </summary>
        private bool ChangeColor()
        {
            if (_AChannel >= _MaxAChannel)
                _WasPeak = true;
            int step = (int)Step;
            if (_WasPeak)
            {
                _AChannel -= step;
                if (_AChannel < step || _AChannel < 0)
                    return false;
            }
            else
                _AChannel += step;
            return true;
        }

        protected override double Distance
        {
            // One full rise and fall of the alpha, from zero to the peak and back.
            get { return _MaxAChannel * 2; }
        }

        public override void Render(IDrawingSurface context)
        {
            DrawSelectedArea(context);
            DrawSelectionBarsIfNeeded(context);
        }

        private void DrawSelectedArea(IDrawingSurface context)
        {
            List<Point> points = GetPoints();
            ColorProperty fillColor = GetFillColor();
            // A simple rectangle uses the selection-bar color and bar thickness for its outline.
            // The stepped shape uses the border color at the surface's default width.
            if (IsSimpleRect())
                context.DrawPolygon(fillColor, GetOutlineColor(_SelectionBarsColor),
                    _BlockHighlighterDrawing.SelectionBarThickness, points);
            else
                context.DrawPolygon(fillColor, GetOutlineColor(_BorderColor), points);
        }

        private ColorProperty GetFillColor()
        {
            // Returning null tells DrawPolygon to skip the fill when the drawing turns it off.
            if (!_BlockHighlighterDrawing.FillRange)
                return null;
            return _Color;
        }

        private ColorProperty GetOutlineColor(ColorProperty outlineColor)
        {
            if (!_BlockHighlighterDrawing.OutlineRange)
                return null;
            return outlineColor;
        }

        private void DrawSelectionBarsIfNeeded(IDrawingSurface context)
        {
            // Simple rectangles have no corner bars.
            if (IsSimpleRect() || !_BlockHighlighterDrawing.DrawSelectionBars)
                return;
            ElementFrameGeometry geometry = CalculateGeometry();
            geometry = geometry.ToLocation();
            Point point = geometry.EndRect.BottomLeft;
            // The end bar sits at the bottom of the end row, at X EndOffset.
            point = CreatePoint(EndOffset, point.Y);
            DrawEndSelectionBar(context, point);
            point = geometry.StartRect.TopLeft;
            // The start bar sits at the top of the start row, shifted right by StartOffset.
            point = CreatePoint(point.X + StartOffset, point.Y);
            DrawStartSelectionBar(context, point);
        }

        public void DrawStartSelectionBar(IDrawingSurface context, Point point)
        {
            DrawSelectionBar(context, point, CornerDirection.TopLeft, _BlockHighlighterDrawing.StartSelectionBar);
        }

        public void DrawEndSelectionBar(IDrawingSurface context, Point point)
        {
            DrawSelectionBar(context, point, CornerDirection.BottomLeft, _BlockHighlighterDrawing.EndSelectionBar);
        }

        public void DrawSelectionBar(IDrawingSurface context, Point point, CornerDirection direction,
            SelectionBar selectionBar)
        {
            if (IsSimpleRect())
                return;
            DoubleProperty thickness = new DoubleProperty(_BlockHighlighterDrawing.SelectionBarThickness);
            PointProperty pointProperty = new PointProperty(point);
            DoubleProperty offset = new DoubleProperty(selectionBar.Width);
            DoubleProperty length = new DoubleProperty(selectionBar.Height);
            context.DrawSelectionBar(direction, _SelectionBarsColor, thickness, offset, length, pointProperty);
        }

        private bool IsSimpleRect()
        {
            ElementFrameGeometry geometry = CalculateGeometry();
            geometry = geometry.ToLocation();
            Point startPoint = geometry.StartRect.TopLeft;
            Point endPoint = geometry.EndRect.TopLeft;
            // If the two rows share a Y, the block lies on one line and needs only a rectangle.
            return startPoint.Y == endPoint.Y || _BlockHighlighterDrawing.IsSimpleBars;
        }

        /// <summary>
        /// Builds the outline clockwise from the lower left of the start row. It steps up to the
        /// start row's top, runs across to the end row, drops to its bottom at EndOffset, and
        /// returns left. This gives up to eight corners. The start-offset and end-offset corners
        /// are added only when they are not redundant or the shape is simple. A simple shape keeps
        /// only four corners: two at StartOffset and two at EndOffset.
        /// </summary>
        private List<Point> GetPoints()
        {
            bool isSimpleRect = IsSimpleRect();
            List<Point> points = new List<Point>();
            ElementFrameGeometry original = CalculateGeometry();
            Point location = original.Location;
            ElementFrameGeometry geometry = original.ToLocation();
            if (geometry == null)
                return points;
            Point startBottom = geometry.StartRect.BottomLeft;
            if (!isSimpleRect)
                if (_BlockHighlighterDrawing.IsSelection)
                    points.Add(CreatePoint(startBottom.X - location.X, startBottom.Y));
                else
                    points.Add(startBottom);
            if (StartOffset != 0 || isSimpleRect)
            {
                Point startEndPoint = CreatePoint(startBottom.X + StartOffset, startBottom.Y);
                points.Add(startEndPoint);
            }
            Point startTop = geometry.StartRect.TopLeft;
            startTop = CreatePoint(startTop.X + StartOffset, startTop.Y);
            points.Add(startTop);
            Point endTop = geometry.EndRect.TopLeft;
            Point topLeft = CreatePoint(endTop.X, startTop.Y);
            if (!isSimpleRect)
            {
                points.Add(topLeft);
                points.Add(endTop);
            }
            if (endTop.X != EndOffset || isSimpleRect)
            {
                Point endTopStart = CreatePoint(EndOffset, endTop.Y);
                points.Add(endTopStart);
            }
            Point endBottomStart = geometry.EndRect.BottomLeft;
            endBottomStart = CreatePoint(EndOffset, endBottomStart.Y);
            points.Add(endBottomStart);
            // The bottom-left corner of a non-selection block sits at X 0.
            Point bottomLeft = CreatePoint(0, endBottomStart.Y);
            if (!isSimpleRect)
                if (_BlockHighlighterDrawing.IsSelection)
                    points.Add(CreatePoint(startBottom.X - location.X, bottomLeft.Y));
                else
                    points.Add(bottomLeft);
            return points;
        }

        private Point CreatePoint(double x, double y)
        {
            return new Point(new Coordinate(x), new Coordinate(y));
        }

        private int StartOffset
        {
            get
            {
                // Offsets come only from a BlockPointsBinding; any other binding gives 0.
                BlockPointsBinding binding = Binding as BlockPointsBinding;
                if (binding == null)
                    return 0;
                return binding.StartOffset;
            }
        }

        private int EndOffset
        {
            get
            {
                BlockPointsBinding binding = Binding as BlockPointsBinding;
                if (binding == null)
                    return 0;
                return binding.EndOffset;
            }
        }

        public Color Color
        {
            // Read through the property store by name, so it returns the current fill color that
            // _Color holds. RedrawFrame takes the RGB from it.
            get { return (Color)GetValue(_ColorName); }
            set { SetValue(_ColorName, value); }
        }
    }
}
