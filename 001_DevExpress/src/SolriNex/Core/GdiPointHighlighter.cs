/*
 * Anchors a Bezier outline at a source position: the point is mapped to view pixels, scales come
 * from the view's space width and line height, and the subclass's points are added with
 * AddBeziers. The cached path follows Point and TextView, while the Paint overloads draw a
 * temporary path for any point and view.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;

using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.Core {
	public abstract class GdiPointHighlighter : GdiCoordinateHighlighter {
		SourcePoint _Point;

		/// <summary>
		/// Returns null for no view, an empty point, or a point outside the visible lines, so
		/// nothing is added.
		/// </summary>
		PointF[] GetPathPointArray(SourcePoint sourcePoint, TextView textView) {
			if (textView == null)
				return null;
			if (sourcePoint == SourcePoint.Empty)
				return null;
			if (!textView.LineOffsetIsVisible(sourcePoint))
				return null;

			Point StartPoint = textView.GetPoint(sourcePoint);
			// Scales must be set before GetPoints, because NewPoint multiplies every delta by
			// them.
			CalculateScale(textView);
			return GetPoints(StartPoint);
		}

		void AddPointsToPath(GraphicsPath graphicsPath, SourcePoint sourcePoint, TextView textView) {
			PointF[] pointArray = GetPathPointArray(sourcePoint, textView);
			if (pointArray == null)
				return;

			graphicsPath.AddBeziers(pointArray);
		}

		GraphicsPath GetPath(SourcePoint sourcePoint, TextView textView) {
			if (textView == null)
				return null;
			if (sourcePoint == SourcePoint.Empty)
				return null;

			GraphicsPath Result = new GraphicsPath();
			AddPointsToPath(Result, sourcePoint, textView);
			return Result;
		}

		/// <summary>
		/// Word width follows the char width, so the horizontal scale is SpaceWidth divided by it;
		/// 8.84 / 88.4 gives 0.1.
		/// </summary>
		protected void SetScalingDenominators(float charWidth, float lineHeight) {
			_CharWidthDenominator = charWidth;
			_LineHeightDenominator = lineHeight;
			_WordWidthDenominator = charWidth;
		}

		protected virtual void CalculateScale(TextView textView) {
			_HorizontalScale = textView.SpaceWidth / _WordWidthDenominator;
			_HorizontalCharScale = _HorizontalScale;
			_VerticalScale = textView.LineHeight / _LineHeightDenominator;
		}

		protected override void BuildPath(GraphicsPath graphicPath) {
			AddPointsToPath(graphicPath, Point, TextView);
		}

		/// <summary>
		/// Builds a temporary path that leaves the cached one untouched and disposes it after
		/// drawing.
		/// </summary>
		public void Paint(Graphics graphics, TextView textView, SourcePoint sourcePoint, Pen pen) {
			GraphicsPath Path = GetPath(sourcePoint, textView);
			if (Path == null)
				return;
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			graphics.DrawPath(pen, Path);
			Path.Dispose();
		}

		public void Paint(Graphics graphics, TextView textView, SourcePoint sourcePoint, Pen pen, Brush brush) {
			GraphicsPath Path = GetPath(sourcePoint, textView);
			if (Path == null)
				return;
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			graphics.FillPath(brush, Path);
			graphics.DrawPath(pen, Path);
			Path.Dispose();
		}

		public void Paint(Graphics graphics, TextView textView, SourcePoint sourcePoint, Brush brush) {
			GraphicsPath Path = GetPath(sourcePoint, textView);
			if (Path == null)
				return;
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			graphics.FillPath(brush, Path);
			Path.Dispose();
		}

		public SourcePoint Point {
			get { return _Point; }
			set {
				// Moving the point reruns the scaling hooks, which rebuild any cached path at the
				// new place.
				if (_Point == value)
					return;
				_Point = value;
				InvalidateScaling();
			}
		}
	}
}
