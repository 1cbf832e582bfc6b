using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
#if (!CR_VS90)
using DevExpress.SolriNex.Editor;
#else
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
#endif
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore {
	public class TextHighlighter {
		internal const int INT_BezierHOffset = 3;
		internal static int ArrowHStep{
			get {return _ArrowHStep;}
		}
		internal static int ArrowLineLength{
			get {return _ArrowLineLength;}
		}
		internal static int ArrowLength{
			get {return _ArrowLength;}
		}
		internal static int ArrowHeight{
			get {return _ArrowHeight;}
		}
		internal static int ArrowLineWidth{
			get {return _ArrowLineWidth;}
		}
		internal static int ArrowInner{
			get {return _ArrowInner;}
		}
		static int _ArrowLineLength;
		static int _SelectorHeight;
		static int _ArrowHStep;
		static int _ArrowLength;
		static int _ArrowLineWidth;
		static int _ArrowHeight;
		static int _ArrowInner;
		static IEnumerable<Point> _ForwardArrowPolygonPoints;
		static IEnumerable<Point> _BackwardArrowPolygonPoints;
		static TextHighlighter() {
			_ArrowHStep = 3;
			_ArrowLineLength = 16;
			_ArrowLength = 6;
			_ArrowHeight = 3;
			_ArrowLineWidth = 1;
			_ArrowInner = 2;
			_SelectorHeight = 10;
			CalculateForwardArrowPolygonPoints();
			CalculateBackArrowPolygonPoints();
		}
		static void ExpandRects(ref Rect start, ref Rect end) {
			Point point = start.Location;
			if(point.IsZero || end.Location.IsZero)
				return;
			start = new Rect(start.Left - 1, start.Top - 1, start.Width + 1, start.Height + 1);
			end = new Rect(end.Left, end.Top, end.Width + 1, end.Height + 1);
		}
		static void CalculateForwardArrowPolygonPoints() {
			List<Point> points = new List<Point>();
			points.Add(new Point(0d, 0d));
			points.Add(new Point(_ArrowLength, _ArrowHeight));
			points.Add(new Point(_ArrowInner, _ArrowHeight));
			_ForwardArrowPolygonPoints = points;
		}
		static void CalculateBackArrowPolygonPoints() {
			List<Point> points = new List<Point>();
			points.Add(new Point(0d, 0d));
			points.Add(new Point(_ArrowLength - _ArrowInner, 0));
			points.Add(new Point(_ArrowLength, _ArrowHeight));
			_BackwardArrowPolygonPoints = points;
		}
		static IEnumerable<Point> CreateForwardArrowPolygonPoints(Point p) {
			return TranslatePolygon(_ForwardArrowPolygonPoints, p.X, p.Y);
		}
		static IEnumerable<Point> CreateBackArrowPolygonPoints(Point p) {
			return TranslatePolygon(_BackwardArrowPolygonPoints, p.X, p.Y);
		}
		static void DrawForwardDirectArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, Point startBoundsPoint, Point endBoundsPoint) {
			Point arrowPoint1, arrowPoint2, arrowPoint3;
			if(isCorrectRect) {
				arrowPoint1 = new Point(endBoundsPoint.X - _ArrowLength, startBoundsPoint.Y - (_ArrowHStep + _ArrowHeight));
				arrowPoint2 = new Point(endBoundsPoint.X - _ArrowLineLength, startBoundsPoint.Y - _ArrowHStep);
				arrowPoint3 = new Point(endBoundsPoint.X, startBoundsPoint.Y - _ArrowHStep);
			} else {
				arrowPoint1 = new Point(startBoundsPoint.X + _ArrowLineLength - _ArrowLength, startBoundsPoint.Y - (_ArrowHStep + _ArrowHeight));
				arrowPoint2 = new Point(startBoundsPoint.X, startBoundsPoint.Y - _ArrowHStep);
				arrowPoint3 = new Point(startBoundsPoint.X + _ArrowLineLength, startBoundsPoint.Y - _ArrowHStep);
			}
			IEnumerable<Point> polygonPoints = CreateForwardArrowPolygonPoints(arrowPoint1);
			context.DrawPolygon(colorProperty, colorProperty, polygonPoints);
			context.DrawLine(colorProperty, arrowPoint2, arrowPoint3);
		}
		static void DrawBackDirectArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, Point startBoundsPoint, Point endBoundsPoint) {
			Point arrowPoint1, arrowPoint2, arrowPoint3;
			double dY = endBoundsPoint.Y + _ArrowHStep;
			if(isCorrectRect) {
				arrowPoint1 = new Point(startBoundsPoint.X, dY);
				arrowPoint2 = new Point(startBoundsPoint.X, dY);
				arrowPoint3 = new Point(startBoundsPoint.X + _ArrowLineLength, dY);
			} else {
				double dX = endBoundsPoint.X - _ArrowLineLength;
				arrowPoint1 = new Point(dX, dY);
				arrowPoint2 = new Point(dX, dY);
				arrowPoint3 = new Point(endBoundsPoint.X, dY);
			}
			IEnumerable<Point> polygonPoints = CreateBackArrowPolygonPoints(arrowPoint1);
			context.DrawPolygon(colorProperty, colorProperty, polygonPoints);
			context.DrawLine(colorProperty, arrowPoint2, arrowPoint3);
		}
		static IEnumerable<Point> TranslatePolygon(IEnumerable<Point> points, double offsetX, double offsetY) {
			List<Point> polygonPoints = new List<Point>();
			foreach(Point point in points) {
				Point p = new Point(point.X + offsetX, point.Y + offsetY);
				polygonPoints.Add(p);
			}
			return polygonPoints;
		}
		static IEnumerable<Point> GetForwardBezierPoints(Point startBoundsPoint, Point endBoundsPoint, bool isCorrectRect) {
			Point bezierPoint1;
			Point bezierPoint2;
			Point bezierPoint3;
			Point bezierPoint4;
			double arrowLineLengthDiv2 = _ArrowLineLength / 2;
			double arrowLineLengthDiv3 = _ArrowLineLength / 3;
			double arrowLineLengthMul2Div3 = 2 * arrowLineLengthDiv3;
			if(isCorrectRect) {
				bezierPoint1 = new Point(endBoundsPoint.X - arrowLineLengthDiv2, startBoundsPoint.Y - _ArrowHStep);
				double dY = bezierPoint1.Y - INT_BezierHOffset;
				bezierPoint2 = new Point(bezierPoint1.X + arrowLineLengthDiv3, dY);
				bezierPoint3 = new Point(bezierPoint1.X + arrowLineLengthMul2Div3, dY);
				bezierPoint4 = new Point(endBoundsPoint.X + arrowLineLengthDiv2, startBoundsPoint.Y);
			} else {
				bezierPoint1 = new Point(endBoundsPoint.X - arrowLineLengthDiv2, endBoundsPoint.Y + _ArrowHStep);
				double dY = bezierPoint1.Y + INT_BezierHOffset;
				bezierPoint2 = new Point(bezierPoint1.X + arrowLineLengthDiv3, dY);
				bezierPoint3 = new Point(bezierPoint1.X + arrowLineLengthMul2Div3, dY);
				bezierPoint4 = new Point(endBoundsPoint.X + arrowLineLengthDiv2, endBoundsPoint.Y);
			}
			List<Point> points = new List<Point>();
			points.Add(bezierPoint1);
			points.Add(bezierPoint2);
			points.Add(bezierPoint3);
			points.Add(bezierPoint4);
			return points;
		}
		static IEnumerable<Point> GetBackBezierPoints(Point startBoundsPoint, Point endBoundsPoint, bool isCorrectRect) {
			Point bezierPoint1;
			Point bezierPoint2;
			Point bezierPoint3;
			Point bezierPoint4;
			double arrowLineLengthDiv2 = _ArrowLineLength / 2;
			double arrowLineLengthDiv3 = _ArrowLineLength / 3;
			double arrowLineLengthMul2Div3 = 2 * arrowLineLengthDiv3;
			if(isCorrectRect) {
				bezierPoint1 = new Point(startBoundsPoint.X + arrowLineLengthDiv2, endBoundsPoint.Y + _ArrowHStep);
				double dY = bezierPoint1.Y + INT_BezierHOffset;
				bezierPoint2 = new Point(bezierPoint1.X - arrowLineLengthDiv3, dY);
				bezierPoint3 = new Point(bezierPoint1.X - arrowLineLengthMul2Div3, dY);
				bezierPoint4 = new Point(startBoundsPoint.X - arrowLineLengthDiv2, endBoundsPoint.Y);
			} else {
				bezierPoint1 = new Point(startBoundsPoint.X + arrowLineLengthDiv2, startBoundsPoint.Y - _ArrowHStep);
				double dY = bezierPoint1.Y - INT_BezierHOffset;
				bezierPoint2 = new Point(bezierPoint1.X - arrowLineLengthDiv3, dY);
				bezierPoint3 = new Point(bezierPoint1.X - arrowLineLengthMul2Div3, dY);
				bezierPoint4 = new Point(startBoundsPoint.X - arrowLineLengthDiv2, startBoundsPoint.Y);
			}
			List<Point> points = new List<Point>();
			points.Add(bezierPoint1);
			points.Add(bezierPoint2);
			points.Add(bezierPoint3);
			points.Add(bezierPoint4);
			return points;
		}
		static void DrawForwardBezierArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, Point startBoundsPoint, Point endBoundsPoint) {
			IEnumerable<Point> bezierPoints;
			bezierPoints = GetForwardBezierPoints(startBoundsPoint, endBoundsPoint, isCorrectRect);
			if(bezierPoints == null)
				return;
			context.DrawBezierLineWithArrowCap(colorProperty, bezierPoints);
		}
		static void DrawBackBezierArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, Point startBoundsPoint, Point endBoundsPoint) {
			IEnumerable<Point> bezierPoints;
			bezierPoints = GetBackBezierPoints(startBoundsPoint, endBoundsPoint, isCorrectRect);
			if(bezierPoints == null)
				return;
			context.DrawBezierLineWithArrowCap(colorProperty, bezierPoints);
		}
		static void DrawForwardArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, SelectorArrowType arrowType, Point startBoundsPoint, Point endBoundsPoint) {
			switch(arrowType) {
				case SelectorArrowType.Direct:
					DrawForwardDirectArrow(context, colorProperty, isCorrectRect, startBoundsPoint, endBoundsPoint);
					break;
				case SelectorArrowType.Bezier:
					DrawForwardBezierArrow(context, colorProperty, isCorrectRect, startBoundsPoint, endBoundsPoint);
					break;
			}
		}
		static void DrawBackArrow(IDrawingSurface context, ColorProperty colorProperty, bool isCorrectRect, SelectorArrowType arrowType, Point startBoundsPoint, Point endBoundsPoint) {
			switch(arrowType) {
				case SelectorArrowType.Direct:
					DrawBackDirectArrow(context, colorProperty, isCorrectRect, startBoundsPoint, endBoundsPoint);
					break;
				case SelectorArrowType.Bezier:
					DrawBackBezierArrow(context, colorProperty, isCorrectRect, startBoundsPoint, endBoundsPoint);
					break;
			}
		}
		static void DrawPixel(IDrawingSurface context, ColorProperty color, double x, double y, float transparence) {
			context.DrawPixel(color, new Point(x, y), transparence);
		}
		static void DrawFrame(IDrawingSurface context, ColorProperty color, float transparence, double radius, bool makeFilling, ref Rect start, ref Rect end) {
			context.DrawLine(color, new Point(start.Left + radius, start.Top), new Point(start.Right, start.Top), transparence);
			context.DrawLine(color, new Point(start.Left, start.Top + radius), new Point(start.Left, start.Bottom), transparence);
			context.DrawLine(color, new Point(start.Left, start.Top + radius), new Point(start.Left + radius, start.Top), transparence);
			context.DrawLine(color, new Point(end.Left, end.Bottom), new Point(end.Right - radius, end.Bottom), transparence);
			context.DrawLine(color, new Point(end.Right, end.Bottom - radius), new Point(end.Right, end.Top), transparence);
			context.DrawLine(color, new Point(end.Right, end.Bottom - radius), new Point(end.Right - radius, end.Bottom), transparence);
			if(makeFilling) {
				DrawPixel(context, color, start.Left, start.Top + radius, transparence);
				DrawPixel(context, color, start.Left + radius, start.Top, transparence);
				DrawPixel(context, color, end.Right, end.Bottom - radius, transparence);
				DrawPixel(context, color, end.Right - radius, end.Bottom, transparence);
			}
			ExpandRects(ref start, ref end);
		}
		static Point[] GetCornerPoints(double left, double top, double width, double height, double radius) {
			Point[] points = new Point[8];
			points[0] = new Point(left + radius, top);
			double right = left + width;
			points[1] = new Point(right - radius, top);
			points[2] = new Point(right, top + radius);
			double bottom = top + height;
			points[3] = new Point(right, bottom - radius);
			points[4] = new Point(right - radius, bottom);
			points[5] = new Point(left + radius, bottom);
			points[6] = new Point(left, bottom - radius);
			points[7] = new Point(left, top + radius);
			return points;
		}
		static void FillCornerRect(IDrawingSurface context, ColorProperty color, Rect rect, int radius) {
			FillCornerRect(context, color, rect.Left, rect.Top, rect.Width, rect.Height, radius);
		}
		static void FillCornerRect(IDrawingSurface context, ColorProperty color, double left, double top, double width, double height, double radius) {
			if(color.Value == Colors.Transparent)
				return;
			Point[] cornerPoints = GetCornerPoints(left, top, width, height, radius);
			if(cornerPoints == null || cornerPoints.Length == 0)
				return;
			context.DrawPolygon(color, color, cornerPoints);
		}
		static void DrawCornerRect(IDrawingSurface context, ColorProperty color, float transparence, Rect rect, bool makeFillingOfConers) {
			DrawCornerRect(context, color, transparence, rect.Left, rect.Top, rect.Width, rect.Height, makeFillingOfConers);
		}
		static void DrawCornerRect(IDrawingSurface context, ColorProperty color, float transparence, double left, double top, double width, double height, bool makeFillingOfConers) {
			Rect rect = new Rect(left, top, width, height);
			context.DrawRectangle(null, null, color, transparence, 1, rect, 2);
			if(makeFillingOfConers) {
				DrawPixel(context, color, rect.Left + 1, rect.Top + 2, transparence);
				DrawPixel(context, color, rect.Left + 2, rect.Top + 1, transparence);
				DrawPixel(context, color, rect.Right - 2, rect.Top + 1, transparence);
				DrawPixel(context, color, rect.Right - 1, rect.Top + 2, transparence);
				DrawPixel(context, color, rect.Right - 1, rect.Bottom - 2, transparence);
				DrawPixel(context, color, rect.Right - 2, rect.Bottom - 1, transparence);
				DrawPixel(context, color, rect.Left + 1, rect.Bottom - 2, transparence);
				DrawPixel(context, color, rect.Left + 2, rect.Bottom - 1, transparence);
			}
		}
		static void DrawFrame(IDrawingSurface context, ColorProperty color, float transparence, bool makeFillingOfConers, ref Rect bounds) {
			DrawCornerRect(context, color, transparence, bounds, makeFillingOfConers);
			bounds.Inflate(1, 1);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void DrawArrows(IDrawingSurface context, SelectorPosition selectorPosition, SelectorArrowType arrowType, ColorProperty colorProperty,
			bool isCorrectRect, Point startBoundsPoint, Point endBoundsPoint) {
			switch(selectorPosition) {
				case SelectorPosition.Left:
					DrawForwardArrow(context, colorProperty, isCorrectRect, arrowType, startBoundsPoint, endBoundsPoint);
					break;
				case SelectorPosition.Right:
					DrawBackArrow(context, colorProperty, isCorrectRect, arrowType, startBoundsPoint, endBoundsPoint);
					break;
				case SelectorPosition.Middle:
					DrawForwardArrow(context, colorProperty, isCorrectRect, arrowType, startBoundsPoint, endBoundsPoint);
					DrawBackArrow(context, colorProperty, isCorrectRect, arrowType, startBoundsPoint, endBoundsPoint);
					break;
			}
		}
		//Paint selection box
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void DrawSelectionBox(IDrawingSurface context, ColorProperty borderColor, ColorProperty fillColor, 
			bool isCorrectRect, bool useGradient, Point start, Point end) {
			if(isCorrectRect) {
				int radius = 1;
				Rect startRect = new Rect(start.X, start.Y, end.X - start.X, end.Y - start.Y);
				FillCornerRect(context, fillColor, startRect, radius);
				DrawFrame(context, borderColor, 1f, false, ref startRect);
				if(useGradient) {
					DrawFrame(context, borderColor, 0.5f, true, ref startRect);
					DrawFrame(context, borderColor, 0.25f, true, ref startRect);
					DrawFrame(context, borderColor, 0.12f, true, ref startRect);
				}
				return;
			}
			int r = 1;
			Rect startRectIncorrect = new Rect(start.X, start.Y, _ArrowLineLength, _SelectorHeight);
			Rect endRect = new Rect(end.X - _ArrowLineLength, end.Y - _SelectorHeight, _ArrowLineLength, _SelectorHeight);
			DrawFrame(context, borderColor, 1f, r++, false, ref startRectIncorrect, ref endRect);
			if(useGradient) {
				DrawFrame(context, borderColor, 0.5f, r, false, ref startRectIncorrect, ref endRect);
				DrawFrame(context, borderColor, 0.25f, r, true, ref startRectIncorrect, ref endRect);
				DrawFrame(context, borderColor, 0.12f, r, true, ref startRectIncorrect, ref endRect);
			}
		}
		static Rect GetRectangle(TextView view, SourceRange range, out bool singleLine) {
			singleLine = true;
			if(range.IsEmpty)
				return Rect.Zero;
			Point localStart = PlatformEngine.ConvertBack<Point>(view.GetPoint(range.Start));
			Point localEnd = PlatformEngine.ConvertBack<Point>(view.GetPoint(range.End));
			if(localStart.IsZero || localEnd.IsZero || localStart.X == int.MaxValue || localStart.Y == int.MinValue || localStart.X == int.MinValue || localStart.Y == int.MaxValue)
				return Rect.Zero;
			singleLine = localStart.Y == localEnd.Y;
			localEnd.Offset(0, view.LineHeight);
			return new Rect(localStart, new Size(localEnd.X - localStart.X, localEnd.Y - localStart.Y));
		}
		public static void PaintFocused(TextView view, SourceRange range, ColorProperty borderColor) {
			PaintFocused(view, range, borderColor, 0, 0);
		}
		public static void PaintFocused(TextView view, SourceRange range, ColorProperty borderColor, int inflateWidth, int inflateHeight) {
		}
		public static void PaintUnfocused(TextView view, SourceRange range, ColorProperty borderColor, ColorProperty fillColor) {
			PaintUnfocused(view, range, borderColor, fillColor, 0, 0);
		}
		public static void PaintUnfocused(TextView view, SourceRange range, ColorProperty borderColor, ColorProperty fillColor, int inflateWidth, int inflateHeight) {
		}
		public static void PaintFocused(IDrawingSurface context, Rect rect, ColorProperty borderColor) {
			DrawSelectionBox(context, borderColor, Colors.Transparent, true, true, rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height));
		}
		public static void PaintUnfocused(IDrawingSurface context, Rect rect, ColorProperty borderColor, ColorProperty fillColor) {
			DrawSelectionBox(context, borderColor, fillColor, true, false, rect.Location, new Point(rect.X + rect.Width, rect.Y + rect.Height));
		}
	}
}
