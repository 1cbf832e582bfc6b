/*
 * Caches a GDI+ GraphicsPath built by subclasses and paints it with optional fill and outline;
 * helpers turn integer deltas into scaled screen offsets and rotate points. The path is built
 * lazily on first Path access, rebuilt after scaling changes only if one exists, and disposed when
 * coordinates are invalidated.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;

namespace DevExpress.SolriNex.Core
{
    public abstract class GdiPathPainter : GdiBasePainter
    {
        protected GraphicsPath _Path;
        protected float _HorizontalScale;
        protected float _HorizontalCharScale;
        protected float _VerticalScale;
        protected Color _OutlineColor = Color.Empty;
        protected Color _FillColor = Color.Empty;


		public GdiPathPainter() {
		}

		void CreatePath() {
			DisposePath();
			_Path = new GraphicsPath();
			BuildPath(_Path);
		}

		void DisposePath() {
			if (_Path != null)
				_Path.Dispose();
			_Path = null;
		}

		/// <summary>
		/// Skips building when no path is cached, leaving construction to the next Path access.
		/// </summary>
		void RebuildExistingPath() {
			if (_Path == null)
				return;
			CreatePath();
		}

		protected virtual void BuildPath(GraphicsPath graphicPath) {
		}

		/// <summary>
		/// Advances the caller's point in place and returns it, so successive calls walk along an
		/// outline.
		/// </summary>
		protected PointF NewPoint(ref PointF point, int deltaX, int deltaY) {
			point = NewPoint(point, deltaX, deltaY);
			return point;
		}

		protected PointF NewPoint(PointF point, int deltaX, int deltaY) {
			return new PointF(point.X + deltaX * _HorizontalScale, point.Y + deltaY * _VerticalScale);
		}

		protected PointF NewCharPoint(ref PointF point, int deltaX, int deltaY) {
			point = NewCharPoint(point, deltaX, deltaY);
			return point;
		}

		protected PointF NewCharPoint(PointF point, int deltaX, int deltaY) {
			return new PointF(point.X + deltaX * _HorizontalCharScale, point.Y + deltaY * _VerticalScale);
		}

		protected override void OnScalingValuesCalculated() {
			RebuildExistingPath();
		}

		protected PointF RotatePoint(PointF pivot, PointF control, float deltaRotation) {
			return RotateAndExtendPoint(pivot, control, 1F, deltaRotation);
		}

		/// <summary>
		/// The angle is negated before the rotation; with pivot (0,0), control (10,0) and 90
		/// degrees, sin is -1 and cos 0, giving (0,10), and the multiplier then scales that
		/// distance from the pivot.
		/// </summary>
		protected PointF RotateAndExtendPoint(PointF pivot, PointF control, float multiplier, float deltaRotation) {
			float x, y, sinus, cosinus;
			double radians = deltaRotation * System.Math.PI / -180d;
			sinus = (float)System.Math.Sin(radians);
			cosinus = (float)System.Math.Cos(radians);
			x = control.X;
			y = control.Y;
			float tempX = (x - pivot.X) * cosinus + (y - pivot.Y) * sinus;
			float tempY = -(x - pivot.X) * sinus + (y - pivot.Y) * cosinus;
			float ResultingX = (tempX * multiplier + pivot.X);
			float ResultingY = (tempY * multiplier + pivot.Y);
			return new PointF(ResultingX, ResultingY);
		}

		protected override void InvalidateCoordinates() {
			_BoundsRect = Rectangle.Empty;
			// The path is disposed and rebuilt on the next Path access.
			DisposePath();
		}

		/// <summary>
		/// Bounds are truncated to integers and widened by 4 pixels on each side, so (10.7, 20.2,
		/// 30.5, 5.9) becomes (6, 16, 38, 13).
		/// </summary>
		protected override void CalculateBounds() {
			RectangleF RectF = Path.GetBounds();
			_BoundsRect = new Rectangle((int)RectF.X, (int)RectF.Y, (int)RectF.Width, (int)RectF.Height);
			_BoundsRect.Inflate(4, 4);
		}

		public override void Paint(Graphics graphics) {
			Paint(graphics, _OutlineColor, _FillColor);
		}

		/// <summary>
		/// An Empty color skips that part of the drawing; the brush and pen made here are disposed
		/// after painting.
		/// </summary>
		public void Paint(Graphics graphics, Color outlineColor, Color fillColor) {
			Brush Fill = null;
			if (fillColor != Color.Empty)
				Fill = new SolidBrush(fillColor);
			Pen Outline = null;
			if (outlineColor != Color.Empty)
				Outline = new Pen(outlineColor);
			Paint(graphics, Outline, Fill);
			if (Outline != null)
				Outline.Dispose();
			if (Fill != null)
				Fill.Dispose();
		}

		/// <summary>
		/// Filling before outlining keeps the outline visible on top of the fill.
		/// </summary>
		public void Paint(Graphics graphics, Pen outline, Brush fill) {
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			if (fill != null)
				graphics.FillPath(fill, Path);
			if (outline != null)
				graphics.DrawPath(outline, Path);
		}

		public GraphicsPath Path {
			get {
				if (_Path == null)
					CreatePath();
				return _Path;
			}
		}

		public Color FillColor {
			get { return _FillColor; }
			// Changing a color repaints the bounds only while shown, since Invalidate returns
			// early otherwise.
			set {
				if (_FillColor == value)
					return;
				_FillColor = value;
				Invalidate();
			}
		}

		public Color OutlineColor {
			get { return _OutlineColor; }
			set {
				if (_OutlineColor == value)
					return;
				_OutlineColor = value;
				Invalidate();
			}
		}
	}
}
