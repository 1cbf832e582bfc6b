using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons {
	/// <summary>
	/// Draws a blue disc with a darker edge and a white "i" on top.
	/// </summary>
	public class Hint : IssueIcon {
		public override void DrawElements() {
			Color edge = Color.FromArgb(30, 70, 140);
			using (GraphicsPath circle = GetCircle()) {
				Fill(circle, Color.FromArgb(90, 140, 220));
				Outline(circle, edge);
			}
			using (GraphicsPath letter = GetLetterI()) {
				Fill(letter, Color.White);
			}
		}
		/// <summary>
		/// The dot and the stem of the letter, centered on the disc.
		/// </summary>
		GraphicsPath GetLetterI() {
			PointF startingPoint = _StartPoint;
			PointF dot = NewPoint(startingPoint, 90d, 40d);
			PointF stem = NewPoint(startingPoint, 90d, 80d);
			GraphicsPath result = new GraphicsPath();
			result.AddEllipse(dot.X, dot.Y, (float)(20 * _HorizontalScale), (float)(20 * _VerticalScale));
			result.AddRectangle(new RectangleF(stem.X, stem.Y, (float)(20 * _HorizontalScale), (float)(80 * _VerticalScale)));
			return result;
		}
	}
}
