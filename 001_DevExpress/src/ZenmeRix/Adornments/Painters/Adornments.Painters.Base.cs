/*
 * Painters that draw adornments onto a drawing surface from a view element frame.
 * ViewAdornmentPainter provides geometry helpers: the frame's start and end rectangles, mapping
 * source positions to view pixels plus the frame offset, and translating points into frame-local
 * coordinates. PathAdornmentPainter builds an AdornmentGraphicsPath through the BuildPath hook and
 * draws each Bezier group with fill and outline colors. It uses scale factors to turn design-unit
 * deltas into pixels. ReverseArrowPainter fills that path with a fixed arrow outline anchored at a
 * source point and scaled to line height.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
	public abstract class ViewAdornmentPainter
	{
		private ViewElementFrameInfo _ViewInfo = null;
		private int _LineHeight;

		public ViewAdornmentPainter(ViewElementFrameInfo viewInfo)
		{
			_ViewInfo = viewInfo;
			// The view info must be non-null here, and line height is read only once, at
			// construction.
			_LineHeight = _ViewInfo.TextView.LineHeight;
		}

		/// <summary>
		/// Here you should place code that implements the actual rendering
		/// of the adornment into the context received
		/// </summary>
		/// <param name="context">represents the context of rendering</param>
		public abstract void Render(IDrawingSurface context);
		protected Rect GetStartRect()
		{
			return ViewInfo.ElementFrameGeometry.StartRect;
		}
		protected Rect GetEndRect()
		{
			return ViewInfo.ElementFrameGeometry.EndRect;
		}
		protected Point ConvertPoint(System.Drawing.Point point)
		{
			return new Point((Coordinate)point.X, (Coordinate)point.Y);
		}
		protected Point GetPoint(SourcePoint sourcePoint)
		{
			TextView view = TextView;
			if (view == null)
				return Point.Zero;
			// The view's pixel point is shifted by the frame's offset.
			Point result = ConvertPoint(view.GetPoint(sourcePoint));
			Point frameOffset = _ViewInfo.ElementFrameGeometry.Offset;
			return result.Offset(frameOffset);
		}
		protected Point TranslateToLocation(Point point)
		{
			if ((_ViewInfo == null) || (_ViewInfo.ElementFrameGeometry == null))
				return Point.Zero;
			Point frameLocation = _ViewInfo.ElementFrameGeometry.Location;
			// Subtracts the frame location, so (120,60) with location (100,40) becomes (20,20).
			return point.Offset(-frameLocation.X, -frameLocation.Y);
		}
		public ViewElementFrameInfo ViewInfo { get { return _ViewInfo; } }

		public int LineHeight
		{
			get { return _LineHeight; }
		}
		public TextView TextView
		{
			get { return _ViewInfo.TextView; }
		}
	}

	public abstract class PathAdornmentPainter : ViewAdornmentPainter
	{
		double _HorizontalScale;
		double _VerticalScale;
		double _HorizontalCharScale;
		ColorProperty _OutlineColor;
		ColorProperty _FillColor;

		public PathAdornmentPainter(ViewElementFrameInfo viewInfo)
			: base(viewInfo)
		{
			OutlineColor = Color.Zero;
			FillColor = Color.Zero;
			// With all scales at zero, NewPoint deltas have no effect until a subclass sets them.
			SetScaleValues(0, 0, 0);
		}
		ColorProperty GetProperty(Color color)
		{
			// A zero color becomes null rather than a ColorProperty.
			if (color.IsZero)
				return null;
			return new ColorProperty(color);
		}

		void RenderPath(IDrawingSurface context, AdornmentGraphicsPath path, Color fill, Color outline)
		{
			RenderPath(context, path, GetProperty(fill), GetProperty(outline));
		}

		void RenderPath(IDrawingSurface context, AdornmentGraphicsPath path, ColorProperty fill, ColorProperty outline)
		{
			// Each Bezier group is drawn with its own DrawBezier call, using the same fill and
			// outline.
			foreach (AdornmentBezierPoints points in path.Beziers)
				context.DrawBezier(fill, outline, points.Points);
		}
		protected void SetScaleValues(double horizontalScale, double verticalScale, double horizontalCharScale)
		{
			HorizontalScale = horizontalScale;
			VerticalScale = verticalScale;
			HorizontalCharScale = horizontalCharScale;
		}
		protected AdornmentGraphicsPath CreatePath()
		{
			AdornmentGraphicsPath result = new AdornmentGraphicsPath();
			BuildPath(result);
			return result;
		}
		protected virtual void BuildPath(AdornmentGraphicsPath graphicPath)
		{
		}
		/// <summary>
		/// This ref form moves the caller's point, so successive calls chain relative moves from
		/// wherever the previous one ended.
		/// </summary>
		protected Point NewPoint(ref Point point, int deltaX, int deltaY)
		{
			point = NewPoint(point, deltaX, deltaY);
			return point;
		}
		protected Point NewPoint(Point point, int deltaX, int deltaY)
		{
			// Deltas are multiplied by the scales; (10,10) with delta (-50,50) at scale 0.2 gives
			// (0,20).
			return new Point(point.X + deltaX * _HorizontalScale, point.Y + deltaY * _VerticalScale);
		}
		protected Point NewCharPoint(ref Point point, int deltaX, int deltaY)
		{
			point = NewCharPoint(point, deltaX, deltaY);
			return point;
		}
		protected Point NewCharPoint(Point point, int deltaX, int deltaY)
		{
			// Same as NewPoint, but x uses HorizontalCharScale.
			return new Point(point.X + deltaX * _HorizontalCharScale, point.Y + deltaY * _VerticalScale);
		}

		public override void Render(IDrawingSurface context)
		{
			AdornmentGraphicsPath path = CreatePath();
			if (path == null)
				return;
			RenderPath(context, path, FillColor, OutlineColor);
		}
		public ColorProperty OutlineColor { get { return _OutlineColor; } set { _OutlineColor = value; } }
		public ColorProperty FillColor { get { return _FillColor; } set { _FillColor = value; } }
		public double HorizontalScale { get { return _HorizontalScale; } set { _HorizontalScale = value; } }
		public double VerticalScale { get { return _VerticalScale; } set { _VerticalScale = value; } }
		public double HorizontalCharScale { get { return _HorizontalCharScale; } set { _HorizontalCharScale = value; } }
	}

	public class ReverseArrowPainter : PathAdornmentPainter
	{
		#region Private fields
		bool _IsInverted = false;
		int _HorizontalOffset = 0;
		int _VerticalOffset = 0;
		SourcePoint startSourcePoint;
		#endregion

		#region Constructors
		public ReverseArrowPainter(ViewElementFrameInfo viewInfo, SourcePoint start)
			: base(viewInfo)
		{
			startSourcePoint = start;
		}
		#endregion

		#region Private methods
		void CalculateScalingValues()
		{
			// One line height equals 100 design units; a line height of 16 gives 0.16, so a delta
			// of 50 moves 8 pixels.
			HorizontalScale = LineHeight / 100f;
			VerticalScale = HorizontalScale;
			// Negating both scales mirrors the arrow through its anchor point.
			if (_IsInverted)
			{
				HorizontalScale = -HorizontalScale;
				VerticalScale = -VerticalScale;
			}
		}
		Point[] GetArrowPointArray()
		{
			// The anchor is the source point in view pixels plus the frame offset, shifted by the
			// public offsets, then made frame-local.
			Point point = GetPoint(startSourcePoint);
			point = point.Offset(_HorizontalOffset, _VerticalOffset);
			point = TranslateToLocation(point);
			CalculateScalingValues();
			Point newPoint = new Point(point.X, point.Y);
			// Elements are evaluated left to right: each ref NewPoint advances newPoint, and a
			// bare newPoint repeats the current position as a control point.
			Point[] pointArray =
			{
				newPoint, newPoint, NewPoint(ref newPoint, -69, 84), newPoint, newPoint, NewPoint(ref newPoint, 0, -56),
				newPoint, NewPoint(ref newPoint, -98, 0), NewPoint(ref newPoint, -44, 93), NewPoint(ref newPoint, 89, 53),
				NewPoint(ref newPoint, -163, -66), NewPoint(ref newPoint, 96, -136), NewPoint(ref newPoint, 120, 0), 
				newPoint, NewPoint(ref newPoint, 0, -56), newPoint, newPoint, NewPoint(ref newPoint, 69, 84), newPoint
			};
			return pointArray;
		}
		#endregion

		#region Overriden methods
		protected override void BuildPath(AdornmentGraphicsPath graphicPath)
		{
			graphicPath.AddBeziers(GetArrowPointArray());
		}
		#endregion

		#region Public Properties
		public bool IsInverted { get { return _IsInverted; } set { _IsInverted = value; } }
		public int HorizontalOffset { get { return _HorizontalOffset; } set { _HorizontalOffset = value; } }
		public int VerticalOffset { get { return _VerticalOffset; } set { _VerticalOffset = value; } }
		#endregion

	}
}
