using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// Draws a Bezier stroke along a span of text. The stroke's fixed steps (NewPoint) stretch so
	/// that the shape spans the text's width; its per-character steps (NewCharPoint) keep the size
	/// of a character. The denominators are the shape's own units: a word width (less a number of
	/// characters that the character steps take up), a character width and a line height.
	/// </summary>
	public abstract class GdiRangeHighlighter : GdiCoordinateHighlighter {
		protected void SetScalingDenominators(float wordWidth, float wordWidthExtraChars, float charWidth, float lineHeight) {
			_WordWidthDenominator = wordWidth;
			_WordWidthExtraChars = wordWidthExtraChars;
			_CharWidthDenominator = charWidth;
			_LineHeightDenominator = lineHeight;
		}

		void CalculateScale(float width, float charWidth, float lineHeight) {
			_VerticalScale = lineHeight / _LineHeightDenominator;
			_HorizontalCharScale = charWidth / _CharWidthDenominator;
			_HorizontalScale = (width - _WordWidthExtraChars * charWidth) / _WordWidthDenominator;
		}

		void FillStroke(Graphics graphics, PointF startPoint, Brush brush) {
			using (GraphicsPath path = new GraphicsPath()) {
				path.AddBeziers(GetPoints(startPoint));
				graphics.SmoothingMode = SmoothingMode.AntiAlias;
				graphics.FillPath(brush, path);
			}
		}

		/// <summary>
		/// Strokes the width of a rectangle whose top is a line of text of the given height; with no
		/// view to measure, a character is taken to be as wide as the shape's units make it beside
		/// that line height.
		/// </summary>
		public void Paint(Graphics graphics, Rectangle rect, int lineHeight, Color color) {
			CalculateScale(rect.Width, lineHeight * _CharWidthDenominator / _LineHeightDenominator, lineHeight);
			using (Brush brush = new SolidBrush(color))
				FillStroke(graphics, new PointF(rect.Left, rect.Top), brush);
		}

		/// <summary>
		/// Strokes each visible line of the range in the view, from its start (or the line's start)
		/// to its end (or the line's end).
		/// </summary>
		public void Paint(Graphics graphics, TextView textView, SourceRange range, Brush brush) {
			if (textView == null || range.IsEmpty)
				return;
			for (int line = range.Start.Line; line <= range.End.Line; line++) {
				int startOffset = line == range.Start.Line ? range.Start.Offset : 1;
				int endOffset = line == range.End.Line ? range.End.Offset : textView.LengthOfLine(line) + 1;
				if (endOffset <= startOffset || !textView.LineOffsetIsVisible(line, startOffset))
					continue;
				Point start = textView.GetPoint(line, startOffset);
				Point end = textView.GetPoint(line, endOffset);
				CalculateScale(end.X - start.X, textView.SpaceWidth, textView.LineHeight);
				FillStroke(graphics, new PointF(start.X, start.Y), brush);
			}
		}
	}
}
