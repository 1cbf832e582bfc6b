/*
 * Base class for scaled vector issue icons: Draw maps a 210 by 210 design space onto the target
 * rectangle, keeps the rectangle's corner as origin and the Graphics for the length of the call,
 * and invokes DrawElements, which subclasses override to build paths with NewPoint, GetCircle or
 * GetTriangle and paint them with Fill and Outline. These helpers read the shared scale, origin
 * and Graphics fields, so they only work inside DrawElements during a Draw call.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons {
	public class IssueIcon {
		protected double _HorizontalScale = 1.0;
		protected double _VerticalScale = 1.0;
		Graphics _Graphics;
		protected Point _StartPoint;

		protected void Fill(GraphicsPath graphicsPath, Color color) {
			using (SolidBrush brush = new SolidBrush(color))
				_Graphics.FillPath(brush, graphicsPath);
		}
		/// <summary>
		/// A 200-unit circle at the origin; for a 42 by 42 rectangle the scale is 0.2 and the
		/// circle is 40 by 40.
		/// </summary>
		protected GraphicsPath GetCircle() {
			PointF startingPoint = _StartPoint;
			GraphicsPath result = new GraphicsPath();
			result.AddEllipse(startingPoint.X, startingPoint.Y, (float)(200 * _HorizontalScale), (float)(200 * _VerticalScale));
			return result;
		}
		/// <summary>
		/// Uses the same chained offsets as the subclasses: 19 points give 6 cubic segments.
		/// </summary>
		protected GraphicsPath GetTriangle() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 93.66669, 17.33333);
			PointF[] pointF = new[] {nextPoint, 
				NewPoint(ref nextPoint, 3.482803, -7.49157),
				NewPoint(ref nextPoint, 3.692513, -0.9971008),
				NewPoint(ref nextPoint, 3.824699, 7.48867),
				NewPoint(ref nextPoint, 0, 0),
				NewPoint(ref nextPoint, 86.3333, 160.3334),
				NewPoint(ref nextPoint, 0, 0),
				NewPoint(ref nextPoint, 4.252106, 5.199402),
				NewPoint(ref nextPoint, -3.145508, 4.0793),
				NewPoint(ref nextPoint, -6.106598, -0.2787018),
				NewPoint(ref nextPoint, 0, 0),
				NewPoint(ref nextPoint, -172.6667, 0),
				NewPoint(ref nextPoint, 0, 0),
				NewPoint(ref nextPoint, -6.392981, 0.5205994),
				NewPoint(ref nextPoint, -3.252615, -4.131607),
				NewPoint(ref nextPoint, 2.64559, -5.055695),
				NewPoint(ref nextPoint, 0, 0),
				NewPoint(ref nextPoint, 87.33335, -159.6667),
				NewPoint(ref nextPoint, 0, 0)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(pointF);
			return result;
		}
		protected void Outline(GraphicsPath graphicsPath, Color color) {
			// The pen is 1 design unit wide, scaled by the horizontal factor only.
			using (Pen pen = new Pen(color, (float)(1 * _HorizontalScale)))
				_Graphics.DrawPath(pen, graphicsPath);
		}
		protected PointF NewPoint(ref PointF point, double deltaX, double deltaY) {
			// Advances the caller's point so the next offset starts from here.
			point = NewPoint(point, deltaX, deltaY);
			return point;
		}
		protected PointF NewPoint(PointF point, double deltaX, double deltaY) {
			return new PointF(point.X + (float)(deltaX * _HorizontalScale), (float)(point.Y + deltaY * _VerticalScale));
		}
		/// <summary>
		/// Uses floating-point division, so a 21 by 42 rectangle gives scales of 0.1 and 0.2; the
		/// two can differ and stretch the icon.
		/// </summary>
		protected void SetScale(Rectangle rectangle) {
			_HorizontalScale = rectangle.Width / 210.0;
			_VerticalScale = rectangle.Height / 210.0;
		}
		protected static void SetSmoothingMode(Graphics graphics) {
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
		}
		public void Draw(Graphics graphics, Rectangle rectangle) {
			SetScale(rectangle);
			SetSmoothingMode(graphics);
			_StartPoint = rectangle.Location;
			_Graphics = graphics;
			try {
				DrawElements();
			}
			finally {
				// Cleared even if a subclass throws, so no Graphics is kept after the call.
				_Graphics = null;
			}
		}
		public virtual void DrawElements() {
		}
	}
}
