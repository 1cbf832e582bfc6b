/*
 * Draws an issue icon from four closed shapes, a left, right, bottom and center one, each filled
 * and then outlined with the same two colors. They are painted in that order, so later shapes
 * cover earlier ones where they overlap and the center lies on top. Each Get method turns a list
 * of offsets in the base class's 210-unit design space into a Bezier path, and each path is
 * disposed right after it is drawn.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons {
	public class CodeSmell : IssueIcon {
		public override void DrawElements() {
			Color color = Color.FromArgb(22, 136, 34);
			Color fillColor = Color.FromArgb(33, 205, 51);

			using (GraphicsPath leftBlast = GetLeftBlast()) {
				Fill(leftBlast, fillColor);
				Outline(leftBlast, color);
			}
			using (GraphicsPath rightBlast = GetRightBlast()) {
				Fill(rightBlast, fillColor);
				Outline(rightBlast, color);
			}
			using (GraphicsPath bottomBlast = GetBottomBlast()) {
				Fill(bottomBlast, fillColor);
				Outline(bottomBlast, color);
			}
			using (GraphicsPath center = GetCenter()) {
				Fill(center, fillColor);
				Outline(center, color);
			}
		}
		/// <summary>
		/// Offsets are chained: NewPoint updates nextPoint by ref, so each offset is relative to
		/// the point before it, and the first is relative to a copy of _StartPoint, which stays
		/// unchanged. The 13 points make 4 cubic segments, as AddBeziers needs 3n+1 points. A zero
		/// offset puts a control point on an end point; at scale 1 the first segment has points
		/// (48,14), (48,14), (78,66), (78,66) and so is a straight line.
		/// </summary>
		GraphicsPath GetLeftBlast() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 48.00000, 14.00000);
			PointF[] points = new[] {nextPoint,
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 30.00000, 52.00000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -10.17083, 3.337708),
				NewPoint(ref nextPoint, -7.829170, 12.66229),
				NewPoint(ref nextPoint, 0.0000000, 12.00000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -59.66667, -0.6667023),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 0.5157599, -33.87831),
				NewPoint(ref nextPoint, 21.26233, -30.43167),
				NewPoint(ref nextPoint, 25.88858, -15.02332)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(points);
			return result;
		}
		/// <summary>
		/// Same chaining as the left shape, 13 points and 4 segments; here the first segment is
		/// curved, with control points at (171,28) and (191,58) and its end at (192,95) at scale 1.
		/// </summary>
		GraphicsPath GetRightBlast() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 148.0000, 17.00000);
			PointF[] pointF = new[] {nextPoint,
				NewPoint(ref nextPoint, 23.00000, 11.00000),
				NewPoint(ref nextPoint, 20.00000, 30.00002),
				NewPoint(ref nextPoint, 1.000000, 36.99998),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -59.00000, -0.5000000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -0.1266937, -12.4933),
				NewPoint(ref nextPoint, -8.608604, -11.5655),
				NewPoint(ref nextPoint, -8.264702, -4.4412),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 32.00000, -49.00000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(pointF);
			return result;
		}
		/// <summary>
		/// Sixteen points give 5 segments, starting at (98,133) at scale 1.
		/// </summary>
		GraphicsPath GetBottomBlast() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 98.00000, 133.0000);
			PointF[] points = new[] {nextPoint,
				NewPoint(ref nextPoint, 2.000000, 0.0000000),
				NewPoint(ref nextPoint, 7.210602, -0.1508942),
				NewPoint(ref nextPoint, 6.122696, -4.349106),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 30.66670, 52.50000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -26.00000, 17.00000),
				NewPoint(ref nextPoint, -43.00000, 0.0000000),
				NewPoint(ref nextPoint, -21.00000, -17.00000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 27.50000, -52.50000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 6.525673, 4.041306),
				NewPoint(ref nextPoint, 7.974327, 0.4586945),
				NewPoint(ref nextPoint, 2.000000, 0.0000000)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(points);
			return result;
		}
		/// <summary>
		/// Ten points give 3 segments; the offsets add up to about zero, so the outline ends where
		/// it starts.
		/// </summary>
		GraphicsPath GetCenter() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 96.30324, 75.34444);
			PointF[] points = new[] {nextPoint,
				NewPoint(ref nextPoint, 18.05556, 0.000000),
				NewPoint(ref nextPoint, 9.027779, 21.77779),
				NewPoint(ref nextPoint, -9.027779, 12.44444),
				NewPoint(ref nextPoint, -9.027771, 12.44444),
				NewPoint(ref nextPoint, -16.55093, 0.000000),
				NewPoint(ref nextPoint, -9.780098, -12.44444),
				NewPoint(ref nextPoint, -9.780098, -12.44444),
				NewPoint(ref nextPoint, 9.780090, -21.7778),
				NewPoint(ref nextPoint, 17.30325, 0.00001525879)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(points);
			return result;
		}
	}
}
