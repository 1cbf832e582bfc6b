using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons {
	/// <summary>
	/// Draws a yellow triangle with a darker edge and an exclamation mark on top.
	/// </summary>
	public class Warning : IssueIcon {
		public override void DrawElements() {
			Color edge = Color.FromArgb(140, 105, 0);
			using (GraphicsPath triangle = GetTriangle()) {
				Fill(triangle, Color.FromArgb(255, 214, 64));
				Outline(triangle, edge);
			}
			using (GraphicsPath mark = GetExclamationMark()) {
				Fill(mark, edge);
			}
		}
		/// <summary>
		/// The bar and the dot of the mark, centered on the 210 design grid under the triangle's apex.
		/// </summary>
		GraphicsPath GetExclamationMark() {
			PointF startingPoint = _StartPoint;
			PointF bar = NewPoint(startingPoint, 92d, 70d);
			PointF dot = NewPoint(startingPoint, 92d, 150d);
			GraphicsPath result = new GraphicsPath();
			result.AddRectangle(new RectangleF(bar.X, bar.Y, (float)(16 * _HorizontalScale), (float)(64 * _VerticalScale)));
			result.AddEllipse(dot.X, dot.Y, (float)(16 * _HorizontalScale), (float)(16 * _VerticalScale));
			return result;
		}
	}
}
