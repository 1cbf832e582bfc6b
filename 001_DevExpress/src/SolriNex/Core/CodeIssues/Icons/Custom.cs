/*
 * Draws an issue icon as the base class's filled circle with a white arrow shape painted over it,
 * both outlined in the same color; the circle is drawn first so that the arrow covers it.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons {
	public class Custom : IssueIcon {
		public override void DrawElements() {
			Color color = Color.FromArgb(56, 24, 86);
			using (GraphicsPath circle = GetCircle()) {
				Fill(circle, Color.FromArgb(134, 55, 205));
				Outline(circle, color);
			}

			using (GraphicsPath arrow = GetArrow()) {
				Fill(arrow, Color.White);
				Outline(arrow, color);
			}
		}
		/// <summary>
		/// Chains 37 points, each offset relative to the point before it, into 12 cubic segments,
		/// since AddBeziers needs 3n+1 points. Seven segments have zero offsets on both sides of
		/// their middle delta, which puts the control points on the end points and makes them
		/// straight edges; for example, the first runs straight from (103,82) to about
		/// (92.17,56.17) at scale 1. The other five are curves.
		/// </summary>
		GraphicsPath GetArrow() {
			PointF startingPoint = _StartPoint;
			PointF nextPoint = NewPoint(ref startingPoint, 103.00000, 82.00000);
			PointF[] points = new[] {nextPoint,
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -10.83334, -25.83334),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -6.434776, -16.86956),
				NewPoint(ref nextPoint, 8.412453, -15.45281),
				NewPoint(ref nextPoint, 18.68896, 17.32237),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 43.16670, 47.83334),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 7.867203, 7.991096),
				NewPoint(ref nextPoint, -0.9831085, 5.279503),
				NewPoint(ref nextPoint, -6.717392, 6.396103),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -43.50000, 46.16660),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -20.85459, 17.47200),
				NewPoint(ref nextPoint, -2.724289, -18.30569),
				NewPoint(ref nextPoint, 2.078835, -6.332901),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 11.83334, -32.66670),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -63.66667, 0.0000000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, -4.297218, -0.03549957),
				NewPoint(ref nextPoint, -2.977409, -1.870399),
				NewPoint(ref nextPoint, -0.5587006, -5.927399),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 0.1666698, -17.66670),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 0.3643093, -5.615501),
				NewPoint(ref nextPoint, 2.996391, -2.811897),
				NewPoint(ref nextPoint, 4.139290, 0.4273987),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000),
				NewPoint(ref nextPoint, 63.83334, 0.5000000),
				NewPoint(ref nextPoint, 0.0000000, 0.0000000)};
			GraphicsPath result = new GraphicsPath();
			result.AddBeziers(points);
			return result;
		}
	}
}
